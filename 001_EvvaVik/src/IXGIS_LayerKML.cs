#pragma warning disable 1591

namespace EvvaVik
{
    /// <summary>
    /// ComImport with this Guid makes the runtime treat the interface as defined in COM. Casting a
    /// COM object to it issues a QueryInterface for this IID, so the Guid must match the unmanaged
    /// interface exactly or the cast fails with InvalidCastException. There is no InterfaceType
    /// attribute, so the interface is treated as dual and declaration order fixes the vtable slots
    /// used by early-bound calls. Inserting, deleting or reordering any member, including an
    /// accessor, shifts every later slot.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("21147FB4-D5FC-484A-AF6A-B0DDDD42265F")]
    [System.Runtime.InteropServices.TypeLibType ((System.Int16) (4160))]
    public interface IXGIS_LayerKML :
        EvvaVik.IXBaseObject
    {
        /// <summary>
        /// Read-only Int32 property. The same DispId sits on the property and on its accessor, so
        /// late-bound IDispatch callers and early-bound callers reach one dispatch member.
        /// </summary>
        [System.Runtime.InteropServices.DispId(100000301)]
        System.Int32 DelphiObj
        {
            // TypeLibFunc carries the function flags copied from the type library for this
            // accessor. InternalCall means the runtime supplies the body by forwarding to the COM
            // object. No managed code runs here, and a failure HRESULT surfaces as a COMException
            // because no member in this interface uses PreserveSig.
            [System.Runtime.InteropServices.DispId(100000301)]
            [System.Runtime.InteropServices.TypeLibFunc((System.Int16) (64))]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Both arguments are passed by value and only inward, and nothing is returned. The Int32
        /// crosses as a plain 32-bit number with no pointer marshalling, so whatever it refers to
        /// is interpreted only on the unmanaged side. The Boolean crosses as a VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispId(100000302)]
        [System.Runtime.InteropServices.TypeLibFunc((System.Int16) (64))]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AttachDelphiObj ([System.Runtime.InteropServices.In] System.Int32 _obj, [System.Runtime.InteropServices.In] System.Boolean _own);

        /// <summary>
        /// String property that is read and written under one DispId. The getter receives a BSTR
        /// that the marshaller copies into a managed string and then frees. The setter builds a
        /// temporary BSTR from the managed string for the length of the call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(301)]
        System.String Path
        {
            [System.Runtime.InteropServices.DispId(301)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // The In attribute makes the value flow only into the COM object. Nothing is copied
            // back, so the caller's string never changes as a result of the set.
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispId(301)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Follows the same BSTR get/set pattern as Path under its own DispId. A null managed
        /// string is sent as a null BSTR rather than as an empty one.
        /// </summary>
        [System.Runtime.InteropServices.DispId(302)]
        System.String Name
        {
            [System.Runtime.InteropServices.DispId(302)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispId(302)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Booleans in this dual interface marshal as VARIANT_BOOL by default, so true crosses as
        /// -1 and false as 0. Any nonzero value coming back arrives as true.
        /// </summary>
        [System.Runtime.InteropServices.DispId(303)]
        System.Boolean StoreParamsInProject
        {
            [System.Runtime.InteropServices.DispId(303)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(303)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Int32 property that crosses unchanged in both directions. Every value from
        /// Int32.MinValue to Int32.MaxValue passes through with no managed range check.
        /// </summary>
        [System.Runtime.InteropServices.DispId(304)]
        System.Int32 Tag
        {
            [System.Runtime.InteropServices.DispId(304)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(304)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Takes and returns nothing, so any effect is on the COM object's own state. Paint,
        /// PaintLabel and PaintChart are void, while Draw, DrawLabel and DrawChart return a
        /// Boolean. Only the Draw calls give the caller a result to test.
        /// </summary>
        [System.Runtime.InteropServices.DispId(305)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Paint ();

        /// <summary>
        /// Returns the COM side's VARIANT_BOOL converted to a managed bool. What true means is
        /// decided entirely on the unmanaged side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(306)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.Boolean Draw ();

        [System.Runtime.InteropServices.DispId(307)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DrawEditingPoints ();

        [System.Runtime.InteropServices.DispId(308)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintLabel ();

        [System.Runtime.InteropServices.DispId(309)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintChart ();

        /// <summary>
        /// Like Draw, it returns a VARIANT_BOOL converted to bool, while its void counterpart
        /// PaintLabel gives the caller nothing to check.
        /// </summary>
        [System.Runtime.InteropServices.DispId(310)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.Boolean DrawLabel ();

        [System.Runtime.InteropServices.DispId(311)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.Boolean DrawChart ();

        /// <summary>
        /// Parameterless void call, so an error can only reach the caller as a COMException from a
        /// failed HRESULT.
        /// </summary>
        [System.Runtime.InteropServices.DispId(312)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RevertAll ();

        /// <summary>
        /// Declared get-only, so this interface has no setter slot for it, and assigning to it in
        /// C# does not compile.
        /// </summary>
        [System.Runtime.InteropServices.DispId(313)]
        System.Boolean IsLocked
        {
            [System.Runtime.InteropServices.DispId(313)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// A System.DateTime without MarshalAs crosses COM as an OLE Automation DATE, a double
        /// counting days from a fixed epoch. The conversion rounds to whole milliseconds, so finer
        /// ticks are not preserved.
        /// </summary>
        [System.Runtime.InteropServices.DispId(314)]
        System.DateTime Age
        {
            [System.Runtime.InteropServices.DispId(314)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Enum values cross as their underlying integer. A value the COM side returns outside the
        /// declared members still arrives as an unnamed enum value, so a switch on it needs a
        /// default branch.
        /// </summary>
        [System.Runtime.InteropServices.DispId(315)]
        EvvaVik.XGIS_LayerSubType SubType
        {
            [System.Runtime.InteropServices.DispId(315)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Both accessors pass XGIS_Extent as a COM interface pointer. The getter returns a wrapper
        /// around an unmanaged object, not a managed copy, so whether later changes to that object
        /// affect anything is decided on the COM side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(318)]
        EvvaVik.XGIS_Extent Extent
        {
            [System.Runtime.InteropServices.DispId(318)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            // The caller's extent object is shared with the COM side rather than copied in managed
            // code. The In attribute only means the caller's reference is never replaced.
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.InteropServices.DispId(318)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Uses the same interface-pointer marshalling as Extent but has its own DispId and vtable
        /// slot, so reading or writing one does not touch the other through this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispId(319)]
        EvvaVik.XGIS_Extent ProjectedExtent
        {
            [System.Runtime.InteropServices.DispId(319)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.InteropServices.DispId(319)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Get-only interface-pointer property. A null pointer from the COM side arrives as a null
        /// reference, so callers should check it before calling members on it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(320)]
        EvvaVik.XGIS_Units Units
        {
            [System.Runtime.InteropServices.DispId(320)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Read-write Boolean using VARIANT_BOOL marshalling. The get and set accessors share
        /// DispId 321 and occupy consecutive vtable slots.
        /// </summary>
        [System.Runtime.InteropServices.DispId(321)]
        System.Boolean Active
        {
            [System.Runtime.InteropServices.DispId(321)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(321)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        [System.Runtime.InteropServices.DispId(322)]
        System.Boolean Collapsed
        {
            [System.Runtime.InteropServices.DispId(322)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(322)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Get-only Boolean, so managed code can read it but cannot assign it through this
        /// interface.
        /// </summary>
        [System.Runtime.InteropServices.DispId(323)]
        System.Boolean DirectMode
        {
            [System.Runtime.InteropServices.DispId(323)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Read-write Int32 with no managed validation. ZOrder and ZOrderEx are separate members
        /// with separate DispIds.
        /// </summary>
        [System.Runtime.InteropServices.DispId(324)]
        System.Int32 ZOrder
        {
            [System.Runtime.InteropServices.DispId(324)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(324)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        [System.Runtime.InteropServices.DispId(325)]
        System.Boolean UseFileParams
        {
            [System.Runtime.InteropServices.DispId(325)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(325)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        [System.Runtime.InteropServices.DispId(326)]
        System.Boolean UseConfig
        {
            [System.Runtime.InteropServices.DispId(326)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(326)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Follows the same BSTR get/set pattern as Path. A null string is sent as a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispId(327)]
        System.String ConfigName
        {
            [System.Runtime.InteropServices.DispId(327)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispId(327)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        [System.Runtime.InteropServices.DispId(328)]
        System.Boolean IncrementalPaint
        {
            [System.Runtime.InteropServices.DispId(328)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(328)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        [System.Runtime.InteropServices.DispId(329)]
        System.Boolean CachedPaint
        {
            [System.Runtime.InteropServices.DispId(329)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(329)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Enum property carried as its underlying integer in both directions. Values outside the
        /// declared members are neither rejected nor changed by the marshaller.
        /// </summary>
        [System.Runtime.InteropServices.DispId(330)]
        EvvaVik.XGIS_LayerDormantMode DormantMode
        {
            [System.Runtime.InteropServices.DispId(330)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(330)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// CodePage, OutCodePage and JoinCodePage are independent read-write Int32 properties with
        /// their own DispIds. CharSet below is get-only.
        /// </summary>
        [System.Runtime.InteropServices.DispId(331)]
        System.Int32 CodePage
        {
            [System.Runtime.InteropServices.DispId(331)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(331)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        [System.Runtime.InteropServices.DispId(332)]
        System.Int32 OutCodePage
        {
            [System.Runtime.InteropServices.DispId(332)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(332)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Get-only Int32, so it cannot be assigned through this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispId(333)]
        System.Int32 CharSet
        {
            [System.Runtime.InteropServices.DispId(333)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Takes one Int32 step by value. A negative or zero step crosses unchanged, and any range
        /// handling happens on the COM side, as it does for MoveEx.
        /// </summary>
        [System.Runtime.InteropServices.DispId(334)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Move ([System.Runtime.InteropServices.In] System.Int32 _step);

        /// <summary>
        /// ReadConfig, RereadConfig and WriteConfig are parameterless void calls. Each is a
        /// separate COM call, and nothing in managed code orders or batches them.
        /// </summary>
        [System.Runtime.InteropServices.DispId(335)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ReadConfig ();

        [System.Runtime.InteropServices.DispId(336)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RereadConfig ();

        [System.Runtime.InteropServices.DispId(337)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void WriteConfig ();

        /// <summary>
        /// SaveAll and SaveData are parameterless void calls, while MustSave returns a VARIANT_BOOL
        /// converted to bool.
        /// </summary>
        [System.Runtime.InteropServices.DispId(338)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SaveAll ();

        [System.Runtime.InteropServices.DispId(339)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SaveData ();

        [System.Runtime.InteropServices.DispId(340)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.Boolean MustSave ();

        /// <summary>
        /// RecalcExtent and RecalcProjectedExtent are separate parameterless calls under their own
        /// DispIds. Calling one does not invoke the other from managed code.
        /// </summary>
        [System.Runtime.InteropServices.DispId(341)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RecalcExtent ();

        [System.Runtime.InteropServices.DispId(342)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RecalcProjectedExtent ();

        /// <summary>
        /// Lock and Unlock are parameterless void calls. Nothing in managed code pairs them, so
        /// matching each Lock with an Unlock is up to the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispId(343)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Lock ();

        [System.Runtime.InteropServices.DispId(344)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Unlock ();

        /// <summary>
        /// Takes an XGIS_Point interface pointer and returns one. The argument object is shared
        /// with the COM side rather than copied. Whether the returned point is a new object or the
        /// same one is decided there, so compare references before assuming either.
        /// </summary>
        [System.Runtime.InteropServices.DispId(345)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point Project ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);

        /// <summary>
        /// 3D counterpart using XGIS_Point3D. The 2D and 3D forms have distinct names and DispIds
        /// because IDispatch binds members by name and cannot overload on parameter types.
        /// </summary>
        [System.Runtime.InteropServices.DispId(346)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point3D Project3D ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);

        /// <summary>
        /// Unproject and Unproject3D mirror Project and Project3D: they take one interface-pointer
        /// argument inward and return an interface pointer, which may be null.
        /// </summary>
        [System.Runtime.InteropServices.DispId(347)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point Unproject ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);

        [System.Runtime.InteropServices.DispId(348)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point3D Unproject3D ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);

        /// <summary>
        /// Alive and Dormant are parameterless void calls. DormantMode is a separate read-write
        /// enum property, and none of the three is tied to the others in managed code.
        /// </summary>
        [System.Runtime.InteropServices.DispId(349)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Alive ();

        [System.Runtime.InteropServices.DispId(350)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Dormant ();

        /// <summary>
        /// Follows the same BSTR get/set pattern as Name, under a separate DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(354)]
        System.String Caption
        {
            [System.Runtime.InteropServices.DispId(354)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispId(354)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Read-write Int32 with no managed range check, so any value including negatives reaches
        /// the COM side unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispId(355)]
        System.Int32 Transparency
        {
            [System.Runtime.InteropServices.DispId(355)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(355)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Read-write Int32 that crosses as a plain 32-bit value in both directions.
        /// </summary>
        [System.Runtime.InteropServices.DispId(356)]
        System.Int32 Addition
        {
            [System.Runtime.InteropServices.DispId(356)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(356)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Parameterless void call. A failure comes back only as a COMException, never as a return
        /// value.
        /// </summary>
        [System.Runtime.InteropServices.DispId(357)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Open ();

        /// <summary>
        /// Read-write BSTR property. The setter's temporary BSTR is freed after the call, so the
        /// COM side keeps whatever it copies, not the caller's buffer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(358)]
        System.String Comments
        {
            [System.Runtime.InteropServices.DispId(358)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispId(358)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Get-only BSTR property. Each read returns a new managed string copied from the BSTR the
        /// COM side returns.
        /// </summary>
        [System.Runtime.InteropServices.DispId(359)]
        System.String FileInfo
        {
            [System.Runtime.InteropServices.DispId(359)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Read-write Boolean marshalled as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispId(360)]
        System.Boolean HideFromLegend
        {
            [System.Runtime.InteropServices.DispId(360)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(360)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Get-only Boolean. Each read is a full COM call, and the managed side caches nothing.
        /// </summary>
        [System.Runtime.InteropServices.DispId(361)]
        System.Boolean IsOpened
        {
            [System.Runtime.InteropServices.DispId(361)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Marshalled as IUnknown rather than VARIANT, so the value must be an object, not a plain
        /// number or string. A managed object is exposed through a COM callable wrapper. Reading it
        /// back yields the original managed object if it came from managed code, otherwise a
        /// runtime wrapper typed as object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(362)]
        System.Object TagReference
        {
            [System.Runtime.InteropServices.DispId(362)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            [System.Runtime.InteropServices.DispId(362)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Get-only XGIS_Units interface pointer, separate from Units above. A null result arrives
        /// as a null reference.
        /// </summary>
        [System.Runtime.InteropServices.DispId(363)]
        EvvaVik.XGIS_Units VerticalUnits
        {
            [System.Runtime.InteropServices.DispId(363)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Read-write Boolean marshalled as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispId(364)]
        System.Boolean LabelsOnTop
        {
            [System.Runtime.InteropServices.DispId(364)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(364)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Read-write Int32 that is independent of ZOrder above. MoveEx below takes a step in the
        /// same way Move does.
        /// </summary>
        [System.Runtime.InteropServices.DispId(365)]
        System.Int32 ZOrderEx
        {
            [System.Runtime.InteropServices.DispId(365)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(365)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Takes one Int32 step by value with no managed range check. A negative value crosses
        /// unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispId(366)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveEx ([System.Runtime.InteropServices.In] System.Int32 _step);

        /// <summary>
        /// Read-write BSTR property. DispIds from 401 on form the next group of members, and their
        /// vtable slots still follow declaration order, not DispId order.
        /// </summary>
        [System.Runtime.InteropServices.DispId(401)]
        System.String Scope
        {
            [System.Runtime.InteropServices.DispId(401)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispId(401)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Get-only BSTR property. It cannot be assigned through this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispId(402)]
        System.String PathRTree
        {
            [System.Runtime.InteropServices.DispId(402)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Only a getter exists, so the list object cannot be replaced through this interface.
        /// Calls made on the returned XList act on the unmanaged object the COM side hands out.
        /// </summary>
        [System.Runtime.InteropServices.DispId(403)]
        EvvaVik.XList Items
        {
            [System.Runtime.InteropServices.DispId(403)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Get-only XList interface pointer, separate from Items. A null pointer arrives as a null
        /// reference.
        /// </summary>
        [System.Runtime.InteropServices.DispId(404)]
        EvvaVik.XList Fields
        {
            [System.Runtime.InteropServices.DispId(404)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Read-write Boolean marshalled as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispId(405)]
        System.Boolean UseRTree
        {
            [System.Runtime.InteropServices.DispId(405)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(405)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// ComAliasName records the type-library alias the value had, both on the property and on
        /// the getter's return. It does not change marshalling, which follows the managed
        /// XGIS_ShapeSet type. The property is get-only.
        /// </summary>
        [System.Runtime.InteropServices.DispId(406)]
        [System.Runtime.InteropServices.ComAliasName("EvvaVik.XGIS_ShapeSet")]
        EvvaVik.XGIS_ShapeSet SupportedShapes
        {
            [System.Runtime.InteropServices.DispId(406)]
            [return: System.Runtime.InteropServices.ComAliasName("EvvaVik.XGIS_ShapeSet")]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Read-write enum property carried as its underlying integer. CreateShape and Build also
        /// take an XGIS_ShapeType.
        /// </summary>
        [System.Runtime.InteropServices.DispId(407)]
        EvvaVik.XGIS_ShapeType DefaultShapeType
        {
            [System.Runtime.InteropServices.DispId(407)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(407)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Carries an ADO Recordset as a COM interface pointer in both directions, so the ADODB
        /// interop assembly must be referenced to compile this. A null reference is sent as a null
        /// pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(408)]
        ADODB.Recordset JoinADO
        {
            [System.Runtime.InteropServices.DispId(408)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.InteropServices.DispId(408)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// JoinPrimary and JoinForeign are independent BSTR read-write properties. Neither is
        /// checked against JoinADO in managed code.
        /// </summary>
        [System.Runtime.InteropServices.DispId(409)]
        System.String JoinPrimary
        {
            [System.Runtime.InteropServices.DispId(409)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispId(409)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        [System.Runtime.InteropServices.DispId(410)]
        System.String JoinForeign
        {
            [System.Runtime.InteropServices.DispId(410)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispId(410)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Read-write Int32, independent of CodePage and OutCodePage.
        /// </summary>
        [System.Runtime.InteropServices.DispId(411)]
        System.Int32 JoinCodePage
        {
            [System.Runtime.InteropServices.DispId(411)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(411)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Three inward arguments in a fixed order: a BSTR, an extent interface pointer and a
        /// shape-type enum passed as its integer. The marshaller follows declaration order, so
        /// reordering these parameters here would send values into the wrong positions of the COM
        /// call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(412)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Build ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _path, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.In] EvvaVik.XGIS_ShapeType _type);

        /// <summary>
        /// The argument must be reachable as an IXGIS_LayerVector COM interface. A managed object
        /// passed here is exposed through a COM callable wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispId(413)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportStructure ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer);

        /// <summary>
        /// Has the same five-parameter list as ExportLayer: a layer interface, an extent, a shape
        /// type, a BSTR and a VARIANT_BOOL. A call written for one compiles against the other with
        /// the same arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispId(414)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportLayer ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.In] EvvaVik.XGIS_ShapeType _type, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _scope, [System.Runtime.InteropServices.In] System.Boolean _truncated);

        /// <summary>
        /// Callers that omit _copyfield get false compiled into their own call site. Changing this
        /// default does not affect already-built callers until they are recompiled. The returned
        /// shape may be null.
        /// </summary>
        [System.Runtime.InteropServices.DispId(415)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape AddShape ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.In] System.Boolean _copyfield = false);

        /// <summary>
        /// Takes only a shape-type enum and returns an IXGIS_Shape interface pointer. A null result
        /// arrives as a null reference.
        /// </summary>
        [System.Runtime.InteropServices.DispId(416)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape CreateShape ([System.Runtime.InteropServices.In] EvvaVik.XGIS_ShapeType _type);

        /// <summary>
        /// Takes five inward arguments: an extent, a BSTR query, a shape, the _de9im BSTR and a
        /// skip flag. Any filtering for later steps has to be given here, because MoveNext and Eof
        /// take no arguments and can only use what the COM object already holds.
        /// </summary>
        [System.Runtime.InteropServices.DispId(417)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveFirst ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _query, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _de9im, [System.Runtime.InteropServices.In] System.Boolean _skipDeleted);

        [System.Runtime.InteropServices.DispId(418)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveNext ();

        /// <summary>
        /// Eof is a method rather than a property, so each check is a separate COM call through the
        /// wrapper, with no caching on the managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(419)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.Boolean Eof ();

        /// <summary>
        /// Has the same parameter list as MoveFirst but returns an IXGIS_Shape interface pointer. A
        /// null pointer from the COM side arrives as null, so check the result before use.
        /// </summary>
        [System.Runtime.InteropServices.DispId(420)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape FindFirst ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _query, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _de9im, [System.Runtime.InteropServices.In] System.Boolean _skipDeleted);

        /// <summary>
        /// Parameterless, so its result depends only on state already held by the COM object. A
        /// null result arrives as a null reference.
        /// </summary>
        [System.Runtime.InteropServices.DispId(421)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape FindNext ();

        /// <summary>
        /// A parameterless method whose name matches a type. It returns an IXGIS_Shape interface
        /// pointer that may be null.
        /// </summary>
        [System.Runtime.InteropServices.DispId(422)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape Shape ();

        /// <summary>
        /// Takes the uid as a plain Int32 by value. A uid the COM side does not recognise can yield
        /// a null reference or a COMException, depending on that side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(423)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape GetShape ([System.Runtime.InteropServices.In] System.Int32 _uid);

        /// <summary>
        /// GetLastUid and GetNewUid each return a plain Int32. Each call is a separate round trip,
        /// so two calls can return different values if the object changes in between.
        /// </summary>
        [System.Runtime.InteropServices.DispId(424)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.Int32 GetLastUid ();

        [System.Runtime.InteropServices.DispId(425)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.Int32 GetNewUid ();

        /// <summary>
        /// The result is marshalled as a VARIANT and unpacked to a matching managed type. For
        /// example, VT_I4 arrives as a boxed int, VT_BSTR as a string, VT_EMPTY as null and VT_NULL
        /// as DBNull.Value. Test the runtime type before casting.
        /// </summary>
        [System.Runtime.InteropServices.DispId(426)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.Object GetField ([System.Runtime.InteropServices.In] System.Int32 _uid, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _field);

        /// <summary>
        /// Takes the same uid and field-name arguments as GetField and returns a VARIANT unpacked
        /// the same way, under a separate DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(427)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.Object GetFieldEx ([System.Runtime.InteropServices.In] System.Int32 _uid, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _field);

        /// <summary>
        /// The Paint*Scope and Draw*Scope members each take a query BSTR and a style BSTR. As with
        /// Paint and Draw, only the Draw variants return a Boolean.
        /// </summary>
        [System.Runtime.InteropServices.DispId(428)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintScope ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _query, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _style);

        [System.Runtime.InteropServices.DispId(429)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.Boolean DrawScope ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _query, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _style);

        [System.Runtime.InteropServices.DispId(430)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintLabelScope ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _query, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _style);

        [System.Runtime.InteropServices.DispId(431)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.Boolean DrawLabelScope ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _query, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _style);

        [System.Runtime.InteropServices.DispId(432)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintChartScope ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _query, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _style);

        [System.Runtime.InteropServices.DispId(433)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.Boolean DrawChartScope ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _query, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _style);

        /// <summary>
        /// Callers that omit _full get true compiled into their call site. Passing false sends a
        /// VARIANT_BOOL of 0.
        /// </summary>
        [System.Runtime.InteropServices.DispId(434)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void InvalidateScope ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _query, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _style, [System.Runtime.InteropServices.In] System.Boolean _full = true);

        /// <summary>
        /// Takes a query BSTR and an XGIS_Point interface pointer inward and returns an XGIS_Point.
        /// Whether the result is the argument object or a new one is decided on the COM side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(435)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point CentroidScope ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _query, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _centroid);

        /// <summary>
        /// Delete, Revert and Deselect each take a single Int32 uid by value. DeselectAll takes
        /// nothing.
        /// </summary>
        [System.Runtime.InteropServices.DispId(436)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Delete ([System.Runtime.InteropServices.In] System.Int32 _uid);

        [System.Runtime.InteropServices.DispId(437)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Revert ([System.Runtime.InteropServices.In] System.Int32 _uid);

        [System.Runtime.InteropServices.DispId(438)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Deselect ([System.Runtime.InteropServices.In] System.Int32 _uid);

        [System.Runtime.InteropServices.DispId(439)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeselectAll ();

        /// <summary>
        /// _prec is a Double passed by value with no managed range check. Callers that omit
        /// _visible get true compiled in. The result may be null.
        /// </summary>
        [System.Runtime.InteropServices.DispId(440)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape Locate ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, [System.Runtime.InteropServices.In] System.Double _prec, [System.Runtime.InteropServices.In] System.Boolean _visible = true);

        /// <summary>
        /// _dist, _part and _proj are In/Out refs: the caller's current values go in, and the COM
        /// side's values are written back into the same variables. C# needs each assigned first.
        /// For example, with double d = 0, int p = 0 and XGIS_Point pt = null, LocateEx(pt0, 5.0,
        /// uid, ref d, ref p, ref pt) leaves the COM results in d, p and pt.
        /// </summary>
        [System.Runtime.InteropServices.DispId(441)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape LocateEx ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, [System.Runtime.InteropServices.In] System.Double _prec, [System.Runtime.InteropServices.In] System.Int32 _uid, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref System.Double _dist, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] ref System.Int32 _part, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref EvvaVik.XGIS_Point _proj, [System.Runtime.InteropServices.In] System.Boolean _visible = true);

        /// <summary>
        /// FindField and FindFieldInternal both take a BSTR name and return an Int32. The meaning
        /// of the returned number is decided on the COM side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(442)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.Int32 FindField ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _name);

        [System.Runtime.InteropServices.DispId(443)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        System.Int32 FindFieldInternal ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _name);

        /// <summary>
        /// _width and _decimal are plain Int32 values with no managed check, so zero or negative
        /// values reach the COM side unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispId(444)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddField ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _name, [System.Runtime.InteropServices.In] EvvaVik.XGIS_FieldType _type, [System.Runtime.InteropServices.In] System.Int32 _width, [System.Runtime.InteropServices.In] System.Int32 _decimal);

        /// <summary>
        /// Callers that omit the last two arguments send _saved as false and _binary as 0. Both
        /// defaults are fixed into each caller's compiled call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(445)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddFieldInternal ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _name, [System.Runtime.InteropServices.In] EvvaVik.XGIS_FieldType _type, [System.Runtime.InteropServices.In] System.Int32 _width, [System.Runtime.InteropServices.In] System.Int32 _decimal, [System.Runtime.InteropServices.In] System.Boolean _saved = false, [System.Runtime.InteropServices.In] System.Int32 _binary = 0);

        /// <summary>
        /// Takes old and new names as BSTRs plus width and decimal Int32 values, all inward.
        /// Nothing is returned.
        /// </summary>
        [System.Runtime.InteropServices.DispId(446)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RenameField ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _name, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _newname, [System.Runtime.InteropServices.In] System.Int32 _width, [System.Runtime.InteropServices.In] System.Int32 _decimal);

        [System.Runtime.InteropServices.DispId(447)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeleteField ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _name);

        /// <summary>
        /// Takes an Int32 id and returns an XGIS_FieldInfo interface pointer, which may be null.
        /// </summary>
        [System.Runtime.InteropServices.DispId(448)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_FieldInfo FieldInfo ([System.Runtime.InteropServices.In] System.Int32 _id);

        /// <summary>
        /// _maxwidth is passed as a plain Int32. Callers that omit _forced send false.
        /// </summary>
        [System.Runtime.InteropServices.DispId(449)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PrepareExportFieldNames ([System.Runtime.InteropServices.In] System.Int32 _maxwidth, [System.Runtime.InteropServices.In] System.Boolean _forced = false);

        /// <summary>
        /// Read-write Boolean marshalled as VARIANT_BOOL, with DispId 451.
        /// </summary>
        [System.Runtime.InteropServices.DispId(451)]
        System.Boolean IgnoreShapeParams
        {
            [System.Runtime.InteropServices.DispId(451)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(451)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Mirrors ImportLayer's parameter list exactly, so the two differ only in DispId, vtable
        /// slot and the COM side's behaviour.
        /// </summary>
        [System.Runtime.InteropServices.DispId(452)]
        [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ExportLayer ([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.In] EvvaVik.XGIS_ShapeType _type, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String _scope, [System.Runtime.InteropServices.In] System.Boolean _truncated);

        /// <summary>
        /// Read-write BSTR property. DispIds from 501 on form the last group, and these four
        /// members still take the final vtable slots by declaration order.
        /// </summary>
        [System.Runtime.InteropServices.DispId(501)]
        System.String NameField
        {
            [System.Runtime.InteropServices.DispId(501)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispId(501)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Tessellate, Extrude and LookAt are independent read-write Booleans marshalled as
        /// VARIANT_BOOL, each with its own DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(502)]
        System.Boolean Tessellate
        {
            [System.Runtime.InteropServices.DispId(502)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(502)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        [System.Runtime.InteropServices.DispId(503)]
        System.Boolean Extrude
        {
            [System.Runtime.InteropServices.DispId(503)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(503)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// Last member of the interface, so a new member added after it takes the next vtable slot
        /// without shifting existing ones. Any DispId it uses must be unused.
        /// </summary>
        [System.Runtime.InteropServices.DispId(504)]
        System.Boolean LookAt
        {
            [System.Runtime.InteropServices.DispId(504)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [param: System.Runtime.InteropServices.In]
            [System.Runtime.InteropServices.DispId(504)]
            [System.Runtime.CompilerServices.MethodImpl (System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
    }
}
#pragma warning restore 1591
