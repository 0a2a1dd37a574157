/*
 * Declares IXGIS_LayerGDF, a COM-imported interface through which managed code drives a layer
 * object implemented outside the runtime. It holds no state of its own. Every member is marked
 * InternalCall, so the runtime turns each call into a call on the wrapped COM object, marshaling
 * strings as BSTR, object references as COM interface pointers, bool as VARIANT_BOOL and DateTime
 * as an OLE date. The TypeLibType value 4160 is the dispatchable flag (4096) plus the dual flag
 * (64), so early-bound callers go through vtable slots while late-bound callers go through each
 * member's DispId. The members cover layer settings, painting, configuration and saving,
 * projection, shape enumeration and lookup, field schema, and copying between layers.
 */
namespace EvvaVik {
    
    
    /// <summary>
    ///Exported interface
    ///</summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short) (4160)))]
    [System.Runtime.InteropServices.GuidAttribute("98C5F0A8-BF4F-443C-8BA7-60E0B945B183")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface IXGIS_LayerGDF : EvvaVik.IXBaseObject {
        
        /// <summary>
        /// Early-bound calls use vtable slots assigned in declaration order, so moving, inserting
        /// or removing any member here shifts every later slot and makes calls land on the wrong
        /// native function. This read-only int has DispId 100000301, far outside the 301 to 452
        /// range used by the rest of the interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000301)]
        int DelphiObj {
            // TypeLibFunc value 64 is the hidden flag. It keeps this getter out of type-library
            // browsers but does not stop it from being called.
            [System.Runtime.InteropServices.DispIdAttribute(100000301)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((short) (64)))]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Takes an int and a bool _own by value and returns nothing. The bool goes across as a
        /// VARIANT_BOOL, with true sent as -1 and false as 0. It carries the same hidden flag (64)
        /// as the DelphiObj getter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000302)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short) (64)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AttachDelphiObj([System.Runtime.InteropServices.InAttribute()] int _obj, [System.Runtime.InteropServices.InAttribute()] bool _own);
        
        /// <summary>
        /// A read-write string. On get, the runtime copies the returned BSTR into a new managed
        /// string and frees the BSTR. On set, it builds a BSTR from the argument and releases it
        /// after the call. A null string is passed as a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(301)]
        string Path {
            // The getter and the setter share DispId 301. A late-bound caller tells them apart by
            // the invoke flag (property get versus property put), not by the id.
            [System.Runtime.InteropServices.DispIdAttribute(301)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(301)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write string with the same BSTR marshaling as Path but its own DispId 302. DispIds
        /// must stay unique across the interface, apart from a get/set pair sharing one.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(302)]
        string Name {
            [System.Runtime.InteropServices.DispIdAttribute(302)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(302)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write flag. A VARIANT_BOOL coming back from the COM object reads as true for any
        /// non-zero value, and false only for 0.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(303)]
        bool StoreParamsInProject {
            [System.Runtime.InteropServices.DispIdAttribute(303)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(303)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// A plain 32-bit int, read and written by value with no conversion. The whole signed range
        /// passes through unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(304)]
        int Tag {
            [System.Runtime.InteropServices.DispIdAttribute(304)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(304)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// For a ComImport interface without PreserveSig, a failing HRESULT from the COM object is
        /// thrown as an exception instead of returned. This no-argument void method therefore
        /// signals failure only by throwing.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(305)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Paint();
        
        /// <summary>
        /// The bool result is the method's COM return value. The HRESULT itself is consumed by the
        /// runtime, so false means the call succeeded and reported false, while a failure throws
        /// instead.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(306)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Draw();
        
        /// <summary>
        /// No arguments and no result. Any failure surfaces only as an exception translated from
        /// the HRESULT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(307)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DrawEditingPoints();
        
        /// <summary>
        /// Void, no-argument counterpart of DrawLabel, just as Paint pairs with Draw. Only the
        /// DrawLabel form hands back a bool.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(308)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintLabel();
        
        /// <summary>
        /// Void, no-argument counterpart of DrawChart. It has the same exception-only failure
        /// reporting as Paint.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(309)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintChart();
        
        /// <summary>
        /// Returns a bool with the same VARIANT_BOOL conversion as Draw.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(310)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawLabel();
        
        /// <summary>
        /// Returns a bool with the same VARIANT_BOOL conversion as Draw.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(311)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawChart();
        
        /// <summary>
        /// Takes no arguments, so it applies to the layer as a whole. Revert, at DispId 437, is the
        /// form that takes a single int _uid.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(312)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RevertAll();
        
        /// <summary>
        /// Get-only, so assigning it does not compile. Lock and Unlock below are void calls with no
        /// return, and this declaration does not link them to this flag.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(313)]
        bool IsLocked {
            [System.Runtime.InteropServices.DispIdAttribute(313)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The COM side returns an OLE Automation date: a double whose integer part counts days and
        /// whose fraction is the time of day. The runtime converts it to a DateTime, so a fraction
        /// of .25 arrives as 06:00 and .5 as 12:00.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(314)]
        System.DateTime Age {
            [System.Runtime.InteropServices.DispIdAttribute(314)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Get-only enum. The value crosses as its underlying integer, and the managed enum can
        /// hold a number that has no named member, so callers should not assume the result is
        /// always one of the declared names.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(315)]
        EvvaVik.XGIS_LayerSubType SubType {
            [System.Runtime.InteropServices.DispIdAttribute(315)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Get and set pass an XGIS_Extent as a COM interface pointer. A returned pointer is
        /// wrapped in a runtime callable wrapper, and a null pointer comes back as null.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(318)]
        EvvaVik.XGIS_Extent Extent {
            [System.Runtime.InteropServices.DispIdAttribute(318)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(318)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Same interface marshaling as Extent, under a separate DispId 319. RecalcProjectedExtent,
        /// declared further down, is the no-argument void method whose name pairs with it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(319)]
        EvvaVik.XGIS_Extent ProjectedExtent {
            [System.Runtime.InteropServices.DispIdAttribute(319)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(319)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Get-only XGIS_Units interface pointer. VerticalUnits, at DispId 363, returns the same
        /// type through a separate member.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(320)]
        EvvaVik.XGIS_Units Units {
            [System.Runtime.InteropServices.DispIdAttribute(320)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-write flag marshaled as VARIANT_BOOL. Both accessors share DispId 321.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(321)]
        bool Active {
            [System.Runtime.InteropServices.DispIdAttribute(321)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(321)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write flag with the same VARIANT_BOOL conversion as Active.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(322)]
        bool Collapsed {
            [System.Runtime.InteropServices.DispIdAttribute(322)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(322)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Get-only flag. With no setter declared, managed code can only read it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(323)]
        bool DirectMode {
            [System.Runtime.InteropServices.DispIdAttribute(323)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-write int. Move, declared further down, takes an int _step, and ZOrderEx with
        /// MoveEx form a second pair on separate DispIds 365 and 366.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(324)]
        int ZOrder {
            [System.Runtime.InteropServices.DispIdAttribute(324)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(324)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write flag marshaled as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(325)]
        bool UseFileParams {
            [System.Runtime.InteropServices.DispIdAttribute(325)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(325)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write flag. ReadConfig, RereadConfig and WriteConfig below are argument-free void
        /// calls whose names pair with it and with ConfigName.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(326)]
        bool UseConfig {
            [System.Runtime.InteropServices.DispIdAttribute(326)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(326)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write string marshaled as BSTR in both directions. A null string is passed as a
        /// null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(327)]
        string ConfigName {
            [System.Runtime.InteropServices.DispIdAttribute(327)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(327)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write flag marshaled as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(328)]
        bool IncrementalPaint {
            [System.Runtime.InteropServices.DispIdAttribute(328)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(328)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write flag marshaled as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(329)]
        bool CachedPaint {
            [System.Runtime.InteropServices.DispIdAttribute(329)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(329)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write enum passed as its underlying integer. Alive and Dormant, at DispIds 349 and
        /// 350, are the argument-free void methods whose names pair with it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(330)]
        EvvaVik.XGIS_LayerDormantMode DormantMode {
            [System.Runtime.InteropServices.DispIdAttribute(330)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(330)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write int carried by value. The interface has three separate code-page ints: this
        /// one, OutCodePage and JoinCodePage.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(331)]
        int CodePage {
            [System.Runtime.InteropServices.DispIdAttribute(331)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(331)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write int under its own DispId 332, set independently of CodePage.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(332)]
        int OutCodePage {
            [System.Runtime.InteropServices.DispIdAttribute(332)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(332)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Get-only int. No setter is declared, so it can only be read.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(333)]
        int CharSet {
            [System.Runtime.InteropServices.DispIdAttribute(333)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// _step is a signed int, so the signature accepts negative and zero values as well as
        /// positive ones. How each is applied is left to the COM object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(334)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Move([System.Runtime.InteropServices.InAttribute()] int _step);
        
        /// <summary>
        /// Configuration calls take no arguments and return nothing. Any failure is reported only
        /// as an exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(335)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ReadConfig();
        
        /// <summary>
        /// Argument-free and void like ReadConfig, under the separate DispId 336.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(336)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RereadConfig();
        
        /// <summary>
        /// Argument-free and void. It shares no parameters with ReadConfig, so any settings it uses
        /// come from the layer's own properties.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(337)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void WriteConfig();
        
        /// <summary>
        /// Argument-free void call. SaveData, at DispId 339, is a separate entry point with the
        /// same shape.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(338)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SaveAll();
        
        /// <summary>
        /// Argument-free void call, distinct from SaveAll by DispId only.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(339)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SaveData();
        
        /// <summary>
        /// Returns a bool converted from VARIANT_BOOL. Any non-zero result reads as true.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(340)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool MustSave();
        
        /// <summary>
        /// Argument-free void call whose name pairs with the Extent property.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(341)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RecalcExtent();
        
        /// <summary>
        /// Argument-free void call whose name pairs with ProjectedExtent.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(342)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RecalcProjectedExtent();
        
        /// <summary>
        /// Argument-free void call. It is declared directly before Unlock, and that adjacency also
        /// fixes their slot order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(343)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Lock();
        
        /// <summary>
        /// Argument-free void call under DispId 344.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(344)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Unlock();
        
        /// <summary>
        /// Takes _ptg in only, as an XGIS_Point interface pointer, and returns an XGIS_Point.
        /// Because the parameter is not ref, the callee cannot replace the caller's reference, so
        /// the result arrives only through the return value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(345)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point Project([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);
        
        /// <summary>
        /// Same shape as Project but with XGIS_Point3D, under DispId 346.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(346)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point3D Project3D([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);
        
        /// <summary>
        /// Takes and returns XGIS_Point like Project. _ptg is in-only.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(347)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point Unproject([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);
        
        /// <summary>
        /// Three-dimensional counterpart of Unproject, using XGIS_Point3D for both the argument and
        /// the result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(348)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point3D Unproject3D([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);
        
        /// <summary>
        /// Argument-free void call whose name pairs with DormantMode and Dormant.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(349)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Alive();
        
        /// <summary>
        /// Argument-free void call under DispId 350.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(350)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Dormant();
        
        /// <summary>
        /// Read-write string marshaled as BSTR, separate from Name (302) and Path (301).
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(354)]
        string Caption {
            [System.Runtime.InteropServices.DispIdAttribute(354)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(354)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write int carried by value. The signature itself does not limit the range.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(355)]
        int Transparency {
            [System.Runtime.InteropServices.DispIdAttribute(355)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(355)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write int carried by value under DispId 356.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(356)]
        int Addition {
            [System.Runtime.InteropServices.DispIdAttribute(356)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(356)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Argument-free void call. IsOpened, at DispId 361, is the get-only flag whose name pairs
        /// with it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(357)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Open();
        
        /// <summary>
        /// Read-write string marshaled as BSTR in both directions.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(358)]
        string Comments {
            [System.Runtime.InteropServices.DispIdAttribute(358)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(358)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Get-only string. Each read yields a new managed copy of the returned BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(359)]
        string FileInfo {
            [System.Runtime.InteropServices.DispIdAttribute(359)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-write flag marshaled as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(360)]
        bool HideFromLegend {
            [System.Runtime.InteropServices.DispIdAttribute(360)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(360)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Get-only flag. Reading it never changes it through this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(361)]
        bool IsOpened {
            [System.Runtime.InteropServices.DispIdAttribute(361)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Any object crosses as a raw IUnknown pointer. A managed object passed in is exposed
        /// through a COM callable wrapper, and reading that same pointer back unwraps it to the
        /// original managed object. A native COM object comes back as a runtime callable wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(362)]
        object TagReference {
            [System.Runtime.InteropServices.DispIdAttribute(362)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(362)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Get-only XGIS_Units interface pointer, the same type as Units under DispId 363.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(363)]
        EvvaVik.XGIS_Units VerticalUnits {
            [System.Runtime.InteropServices.DispIdAttribute(363)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-write flag marshaled as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(364)]
        bool LabelsOnTop {
            [System.Runtime.InteropServices.DispIdAttribute(364)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(364)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write int on DispId 365, separate from ZOrder at 324. Writing one does not go
        /// through the other's accessor.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(365)]
        int ZOrderEx {
            [System.Runtime.InteropServices.DispIdAttribute(365)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(365)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Takes a signed int _step like Move, but is dispatched as DispId 366 instead of 334.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(366)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveEx([System.Runtime.InteropServices.InAttribute()] int _step);
        
        /// <summary>
        /// Read-write string marshaled as BSTR. The DispIds from here on start at 401.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(401)]
        string Scope {
            [System.Runtime.InteropServices.DispIdAttribute(401)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(401)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Get-only string. The name pairs with the UseRTree flag, but the value cannot be set
        /// here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(402)]
        string PathRTree {
            [System.Runtime.InteropServices.DispIdAttribute(402)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Get-only XList interface pointer. The property hands back a reference to the list
        /// object, not a managed copy of its contents.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(403)]
        EvvaVik.XList Items {
            [System.Runtime.InteropServices.DispIdAttribute(403)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Get-only XList interface pointer with the same marshaling as Items.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(404)]
        EvvaVik.XList Fields {
            [System.Runtime.InteropServices.DispIdAttribute(404)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-write flag marshaled as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(405)]
        bool UseRTree {
            [System.Runtime.InteropServices.DispIdAttribute(405)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(405)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// ComAliasName records the alias under which the type library declares this type, so tools
        /// can show that name. Marshaling still follows the XGIS_ShapeSet type itself, with no
        /// MarshalAs override.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(406)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("EvvaVik.XGIS_ShapeSet")]
        EvvaVik.XGIS_ShapeSet SupportedShapes {
            [System.Runtime.InteropServices.DispIdAttribute(406)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("EvvaVik.XGIS_ShapeSet")]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-write XGIS_ShapeType enum carried as its underlying integer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(407)]
        EvvaVik.XGIS_ShapeType DefaultShapeType {
            [System.Runtime.InteropServices.DispIdAttribute(407)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(407)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Get and set pass an ADO Recordset as a COM interface pointer. JoinPrimary, JoinForeign
        /// and JoinCodePage below are separate settings under DispIds 409 to 411.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(408)]
        ADODB.Recordset JoinADO {
            [System.Runtime.InteropServices.DispIdAttribute(408)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(408)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write string marshaled as BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(409)]
        string JoinPrimary {
            [System.Runtime.InteropServices.DispIdAttribute(409)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(409)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write string marshaled as BSTR, separate from JoinPrimary.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(410)]
        string JoinForeign {
            [System.Runtime.InteropServices.DispIdAttribute(410)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(410)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-write int, the third code-page setting alongside CodePage and OutCodePage.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(411)]
        int JoinCodePage {
            [System.Runtime.InteropServices.DispIdAttribute(411)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(411)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Takes a BSTR path, an XGIS_Extent interface pointer and a shape-type enum, all in-only,
        /// and returns nothing. Failure is reported only as an exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(412)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Build([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _path, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_ShapeType _type);
        
        /// <summary>
        /// Takes a single IXGIS_LayerVector interface pointer in. This interface does not itself
        /// derive from IXGIS_LayerVector in the shown declaration, so passing this layer requires
        /// an object that also implements that interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(413)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportStructure([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer);
        
        /// <summary>
        /// Five in-only arguments: a source layer, an extent, a shape type, a BSTR scope string and
        /// a bool _truncated. ExportLayer at the end of the interface takes the same five in the
        /// same order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(414)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportLayer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_ShapeType _type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [System.Runtime.InteropServices.InAttribute()] bool _truncated);
        
        /// <summary>
        /// The default false for _copyfield is compiled into each caller's call site. Changing it
        /// here affects only callers that are recompiled, and the COM object always receives an
        /// explicit value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(415)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape AddShape([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.InAttribute()] bool _copyfield = false);
        
        /// <summary>
        /// Takes only a shape-type enum and returns an IXGIS_Shape interface pointer, or null if
        /// the COM object returns a null pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(416)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape CreateShape([System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_ShapeType _type);
        
        /// <summary>
        /// Takes five in-only filters in a fixed order: extent, BSTR _query, a shape, BSTR _de9im
        /// and _skipDeleted. It returns nothing. FindFirst takes the same five in the same order.
        /// Nothing in this declaration enforces an order of calls with MoveNext, Eof or Shape.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(417)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveFirst([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [System.Runtime.InteropServices.InAttribute()] bool _skipDeleted);
        
        /// <summary>
        /// Argument-free void call. Any state it advances lives in the COM object, not here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(418)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveNext();
        
        /// <summary>
        /// A bool result converted from VARIANT_BOOL, with no arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(419)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Eof();
        
        /// <summary>
        /// Same five in-only filters as MoveFirst, in the same order, but returns an IXGIS_Shape
        /// directly. A null pointer from the COM object comes back as null.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(420)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape FindFirst([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [System.Runtime.InteropServices.InAttribute()] bool _skipDeleted);
        
        /// <summary>
        /// No arguments. It returns an IXGIS_Shape interface pointer, or null.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(421)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape FindNext();
        
        /// <summary>
        /// No arguments. It returns an IXGIS_Shape interface pointer, or null.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(422)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape Shape();
        
        /// <summary>
        /// Looks up by an int _uid passed by value, and returns an IXGIS_Shape interface pointer or
        /// null.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(423)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape GetShape([System.Runtime.InteropServices.InAttribute()] int _uid);
        
        /// <summary>
        /// Returns an int with no arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(424)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetLastUid();
        
        /// <summary>
        /// Returns an int with no arguments, under DispId 425, separate from GetLastUid.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(425)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetNewUid();
        
        /// <summary>
        /// The result is a VARIANT that the runtime converts by its type tag: a VT_I4 arrives as a
        /// boxed int, VT_BSTR as a string, VT_EMPTY as null and VT_NULL as DBNull.Value. Callers
        /// must therefore check for both null and DBNull.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(426)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object GetField([System.Runtime.InteropServices.InAttribute()] int _uid, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
        
        /// <summary>
        /// Same parameters and VARIANT-to-object conversion as GetField, dispatched under DispId
        /// 427.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(427)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object GetFieldEx([System.Runtime.InteropServices.InAttribute()] int _uid, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
        
        /// <summary>
        /// Both arguments are in-only BSTRs, and null strings pass as null BSTRs. Each Paint*Scope
        /// method has a Draw*Scope twin with identical parameters that also returns a bool.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(428)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// Same two strings as PaintScope, plus a bool result converted from VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(429)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// Same (_query, _style) pair as PaintScope, void, under DispId 430.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(430)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintLabelScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// Bool-returning twin of PaintLabelScope with the same two BSTR arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(431)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawLabelScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// Same (_query, _style) pair, void, under DispId 432.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(432)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintChartScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// Bool-returning twin of PaintChartScope.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(433)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawChartScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// The default true for _full is compiled into callers' call sites, so omitting it always
        /// sends true.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(434)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void InvalidateScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style, [System.Runtime.InteropServices.InAttribute()] bool _full = true);
        
        /// <summary>
        /// _centroid is passed in only. Any point the COM object produces reaches the caller only
        /// through the returned XGIS_Point, never by changing the argument's reference.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(435)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point CentroidScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _centroid);
        
        /// <summary>
        /// Takes an int _uid by value and returns nothing.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(436)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Delete([System.Runtime.InteropServices.InAttribute()] int _uid);
        
        /// <summary>
        /// The per-_uid form, where RevertAll takes no arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(437)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Revert([System.Runtime.InteropServices.InAttribute()] int _uid);
        
        /// <summary>
        /// The per-_uid form, where DeselectAll takes no arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(438)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Deselect([System.Runtime.InteropServices.InAttribute()] int _uid);
        
        /// <summary>
        /// Argument-free void call under DispId 439.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(439)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeselectAll();
        
        /// <summary>
        /// Takes a point, a double _prec and a bool _visible that defaults to true at the call
        /// site. It returns an IXGIS_Shape or null.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(440)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape Locate([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, [System.Runtime.InteropServices.InAttribute()] double _prec, [System.Runtime.InteropServices.InAttribute()] bool _visible = true);
        
        /// <summary>
        /// The three ref parameters are [In, Out], so C# requires each caller variable to be
        /// assigned first. Their values are sent in and whatever the COM object writes is copied
        /// back after the call. For _proj, a pointer to the interface pointer is passed, so the
        /// caller's reference may be replaced, including a null becoming a new wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(441)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape LocateEx([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, [System.Runtime.InteropServices.InAttribute()] double _prec, [System.Runtime.InteropServices.InAttribute()] int _uid, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref double _dist, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int _part, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] ref EvvaVik.XGIS_Point _proj, [System.Runtime.InteropServices.InAttribute()] bool _visible = true);
        
        /// <summary>
        /// Takes a BSTR name and returns an int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(442)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int FindField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
        
        /// <summary>
        /// Same signature as FindField, dispatched under DispId 443.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(443)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int FindFieldInternal([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
        
        /// <summary>
        /// Takes a BSTR name, a field-type enum and two ints (_width, _decimal), all by value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(444)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_FieldType _type, [System.Runtime.InteropServices.InAttribute()] int _width, [System.Runtime.InteropServices.InAttribute()] int _decimal);
        
        /// <summary>
        /// Extends AddField's four parameters with _saved (default false) and _binary (default 0).
        /// Both defaults are fixed into callers at compile time.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(445)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddFieldInternal([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_FieldType _type, [System.Runtime.InteropServices.InAttribute()] int _width, [System.Runtime.InteropServices.InAttribute()] int _decimal, [System.Runtime.InteropServices.InAttribute()] bool _saved = false, [System.Runtime.InteropServices.InAttribute()] int _binary = 0);
        
        /// <summary>
        /// Takes the current name and the new name as BSTRs, then _width and _decimal ints, in that
        /// order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(446)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RenameField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _newname, [System.Runtime.InteropServices.InAttribute()] int _width, [System.Runtime.InteropServices.InAttribute()] int _decimal);
        
        /// <summary>
        /// Takes one BSTR name and returns nothing.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(447)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeleteField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
        
        /// <summary>
        /// Takes an int _id and returns an XGIS_FieldInfo interface pointer, or null.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(448)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_FieldInfo FieldInfo([System.Runtime.InteropServices.InAttribute()] int _id);
        
        /// <summary>
        /// Takes an int _maxwidth and a bool _forced whose false default is compiled into call
        /// sites.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(449)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PrepareExportFieldNames([System.Runtime.InteropServices.InAttribute()] int _maxwidth, [System.Runtime.InteropServices.InAttribute()] bool _forced = false);
        
        /// <summary>
        /// Read-write flag marshaled as VARIANT_BOOL, under DispId 451.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(451)]
        bool IgnoreShapeParams {
            [System.Runtime.InteropServices.DispIdAttribute(451)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(451)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Takes the same five in-only arguments, in the same order, as ImportLayer. As the last
        /// declared member it holds the final vtable slot, so members appended after it take new
        /// slots without shifting earlier ones.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(452)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ExportLayer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_ShapeType _type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [System.Runtime.InteropServices.InAttribute()] bool _truncated);
    }
}
