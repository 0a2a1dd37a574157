/*
 * Declares, for .NET COM interop, a dual interface through which managed code drives a layer
 * object implemented outside the runtime. Each property accessor and method is a typed binding to
 * a vtable slot and to a DISPID for late-bound IDispatch calls. No logic runs in managed code: the
 * runtime builds a proxy from these declarations and marshals every argument and result, turning
 * strings into BSTRs, bools into VARIANT_BOOLs, and object parameters into VARIANTs or interface
 * pointers as the attributes say. Declaration order, DispIds and marshaling attributes must keep
 * matching the component's type library, or calls land on the wrong slot or carry misread data.
 */
namespace EvvaVik
{
    /// <summary>
    /// ComImport tells the runtime that the interface comes from an external type library, so it
    /// never generates its own implementation. Instances come from casting a COM object obtained
    /// elsewhere, and the cast throws InvalidCastException when QueryInterface for the GUID below
    /// is refused.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("5E2CEFE6-46E7-4C90-94AF-D4CB55402B90")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface IXGIS_LayerCADRG : IXBaseObject
    {
        /// <summary>
        /// The getter below and AttachDelphiObj carry FHidden, which hides them from type-library
        /// browsers but not from callers. The value travels as a plain 32-bit integer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000301)]
        int DelphiObj
        {
            // This accessor-level DispId is kept identical to the property-level one, so both map
            // to the same dispatch member.
            [System.Runtime.InteropServices.DispIdAttribute(100000301)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
            get;
        }

        /// <summary>
        /// Both arguments are In only, so nothing is copied back. In COM interop, bool marshals by
        /// default as a VARIANT_BOOL, where true travels as -1 rather than 1.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000302)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        void AttachDelphiObj([System.Runtime.InteropServices.InAttribute()] int _obj, [System.Runtime.InteropServices.InAttribute()] bool _own);

        /// <summary>
        /// String properties use BStr on both the getter return and the setter parameter. The
        /// runtime allocates a BSTR for each set and frees the returned BSTR after copying it into
        /// a managed string on each get. A null managed string travels as a null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(301)]
        string Path
        {
            // The getter and setter share DispId 301. Under IDispatch they are told apart by the
            // DISPATCH_PROPERTYGET or DISPATCH_PROPERTYPUT flag, not by the id.
            [System.Runtime.InteropServices.DispIdAttribute(301)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(301)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(302)]
        string Name
        {
            [System.Runtime.InteropServices.DispIdAttribute(302)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(302)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Like every bool member here, this is carried as a VARIANT_BOOL, and any nonzero value
        /// read back becomes true.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(303)]
        bool StoreParamsInProject
        {
            [System.Runtime.InteropServices.DispIdAttribute(303)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(303)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// The int is passed unchanged as a 32-bit signed value. Nothing on the managed side checks
        /// its range, so any int reaches the component as given.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(304)]
        int Tag
        {
            [System.Runtime.InteropServices.DispIdAttribute(304)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(304)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// None of the signatures are marked PreserveSig, so a failing HRESULT from any call, this
        /// one included, is thrown by the runtime as an exception instead of being returned.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(305)]
        void Paint();

        /// <summary>
        /// The managed bool is the method's retval, unmarshaled from a VARIANT_BOOL, where zero
        /// reads as false and any other value as true.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(306)]
        bool Draw();

        [System.Runtime.InteropServices.DispIdAttribute(307)]
        void DrawEditingPoints();

        [System.Runtime.InteropServices.DispIdAttribute(308)]
        void PaintLabel();

        [System.Runtime.InteropServices.DispIdAttribute(309)]
        void PaintChart();

        [System.Runtime.InteropServices.DispIdAttribute(310)]
        bool DrawLabel();

        [System.Runtime.InteropServices.DispIdAttribute(311)]
        bool DrawChart();

        [System.Runtime.InteropServices.DispIdAttribute(312)]
        void RevertAll();

        [System.Runtime.InteropServices.DispIdAttribute(313)]
        bool IsLocked
        {
            [System.Runtime.InteropServices.DispIdAttribute(313)]
            get;
        }

        /// <summary>
        /// System.DateTime marshals by default as an OLE Automation DATE, a double of whole and
        /// fractional days from a fixed epoch. The DATE carries no time zone, so the resulting
        /// value has DateTimeKind.Unspecified.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(314)]
        System.DateTime Age
        {
            [System.Runtime.InteropServices.DispIdAttribute(314)]
            get;
        }

        /// <summary>
        /// Enum-typed members such as this one and DormantMode marshal as their underlying integral
        /// value. A value outside the declared enum members still arrives as a cast of that integer
        /// rather than as an error.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(315)]
        XGIS_LayerSubType SubType
        {
            [System.Runtime.InteropServices.DispIdAttribute(315)]
            get;
        }

        /// <summary>
        /// Marshaled as Interface: get returns a runtime callable wrapper over the component's
        /// extent object, and set sends an interface pointer to the caller's object rather than
        /// copying its fields on the managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(318)]
        XGIS_Extent Extent
        {
            [System.Runtime.InteropServices.DispIdAttribute(318)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(318)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(319)]
        XGIS_Extent ProjectedExtent
        {
            [System.Runtime.InteropServices.DispIdAttribute(319)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(319)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Only a getter is declared, so assigning Units from C# is a compile-time error. The same
        /// holds for every other get-only member here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(320)]
        XGIS_Units Units
        {
            [System.Runtime.InteropServices.DispIdAttribute(320)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Active, Collapsed and the other read-write bool properties each occupy two vtable slots,
        /// a getter followed by a setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(321)]
        bool Active
        {
            [System.Runtime.InteropServices.DispIdAttribute(321)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(321)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(322)]
        bool Collapsed
        {
            [System.Runtime.InteropServices.DispIdAttribute(322)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(322)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// DirectMode is get-only, so it has a single slot, unlike its read-write neighbours.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(323)]
        bool DirectMode
        {
            [System.Runtime.InteropServices.DispIdAttribute(323)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(324)]
        int ZOrder
        {
            [System.Runtime.InteropServices.DispIdAttribute(324)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(324)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(325)]
        bool UseFileParams
        {
            [System.Runtime.InteropServices.DispIdAttribute(325)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(325)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(326)]
        bool UseConfig
        {
            [System.Runtime.InteropServices.DispIdAttribute(326)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(326)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(327)]
        string ConfigName
        {
            [System.Runtime.InteropServices.DispIdAttribute(327)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(327)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(328)]
        bool IncrementalPaint
        {
            [System.Runtime.InteropServices.DispIdAttribute(328)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(328)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(329)]
        bool CachedPaint
        {
            [System.Runtime.InteropServices.DispIdAttribute(329)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(329)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// The setter sends the enum's integral value. The managed side performs no check that it
        /// names a defined member.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(330)]
        XGIS_LayerDormantMode DormantMode
        {
            [System.Runtime.InteropServices.DispIdAttribute(330)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(330)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// CodePage and OutCodePage are plain ints passed by value in both directions, with no
        /// validation on the managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(331)]
        int CodePage
        {
            [System.Runtime.InteropServices.DispIdAttribute(331)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(331)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(332)]
        int OutCodePage
        {
            [System.Runtime.InteropServices.DispIdAttribute(332)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(332)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// CharSet is read-only, so it has only a getter slot.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(333)]
        int CharSet
        {
            [System.Runtime.InteropServices.DispIdAttribute(333)]
            get;
        }

        /// <summary>
        /// _step is an In int passed by value, so the caller's variable is never changed by the
        /// call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(334)]
        void Move([System.Runtime.InteropServices.InAttribute()] int _step);

        /// <summary>
        /// ReadConfig, RereadConfig, WriteConfig, SaveAll and SaveData take no arguments and return
        /// nothing. Their only visible effect is an exception if the component reports a failing
        /// HRESULT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(335)]
        void ReadConfig();

        [System.Runtime.InteropServices.DispIdAttribute(336)]
        void RereadConfig();

        [System.Runtime.InteropServices.DispIdAttribute(337)]
        void WriteConfig();

        [System.Runtime.InteropServices.DispIdAttribute(338)]
        void SaveAll();

        [System.Runtime.InteropServices.DispIdAttribute(339)]
        void SaveData();

        /// <summary>
        /// The managed result is the retval parameter converted from VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(340)]
        bool MustSave();

        [System.Runtime.InteropServices.DispIdAttribute(341)]
        void RecalcExtent();

        [System.Runtime.InteropServices.DispIdAttribute(342)]
        void RecalcProjectedExtent();

        [System.Runtime.InteropServices.DispIdAttribute(343)]
        void Lock();

        [System.Runtime.InteropServices.DispIdAttribute(344)]
        void Unlock();

        /// <summary>
        /// _ptg goes in as an interface pointer and the result comes back as a separate wrapper. A
        /// null _ptg travels as a null pointer, and what happens then is decided by the component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(345)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point Project([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);

        /// <summary>
        /// Project3D follows the same pattern as Project, using XGIS_Point3D for both the argument
        /// and the result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(346)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point3D Project3D([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);

        /// <summary>
        /// Unproject and Unproject3D have the same shape as Project and Project3D: one In interface
        /// pointer in and one interface result out.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(347)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point Unproject([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);

        [System.Runtime.InteropServices.DispIdAttribute(348)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);

        /// <summary>
        /// Alive and Dormant take no arguments. Like the other void methods, they surface failure
        /// only as an exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(349)]
        void Alive();

        [System.Runtime.InteropServices.DispIdAttribute(350)]
        void Dormant();

        /// <summary>
        /// Caption uses DispId 354, so its slot still follows Dormant in declaration order whatever
        /// the numeric gap between the ids.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(354)]
        string Caption
        {
            [System.Runtime.InteropServices.DispIdAttribute(354)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(354)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(355)]
        int Transparency
        {
            [System.Runtime.InteropServices.DispIdAttribute(355)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(355)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// Transparency and Addition are plain int properties with getter and setter slots and no
        /// managed-side range checks.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(356)]
        int Addition
        {
            [System.Runtime.InteropServices.DispIdAttribute(356)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(356)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// Open has no parameters or return value. IsOpened further down is a separate get-only
        /// member.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(357)]
        void Open();

        [System.Runtime.InteropServices.DispIdAttribute(358)]
        string Comments
        {
            [System.Runtime.InteropServices.DispIdAttribute(358)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(358)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// FileInfo has only a getter, and its BSTR is freed by the runtime after being copied into
        /// a managed string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(359)]
        string FileInfo
        {
            [System.Runtime.InteropServices.DispIdAttribute(359)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(360)]
        bool HideFromLegend
        {
            [System.Runtime.InteropServices.DispIdAttribute(360)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(360)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(361)]
        bool IsOpened
        {
            [System.Runtime.InteropServices.DispIdAttribute(361)]
            get;
        }

        /// <summary>
        /// Marshaled as IUnknown, so the setter accepts any object that can expose a COM identity.
        /// A managed object is handed over through its COM callable wrapper, and reading it back
        /// through the same runtime yields that same managed object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(362)]
        object TagReference
        {
            [System.Runtime.InteropServices.DispIdAttribute(362)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(362)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            set;
        }

        /// <summary>
        /// VerticalUnits returns an interface pointer wrapped in a runtime callable wrapper, the
        /// same way Units does.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(363)]
        XGIS_Units VerticalUnits
        {
            [System.Runtime.InteropServices.DispIdAttribute(363)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(364)]
        bool LabelsOnTop
        {
            [System.Runtime.InteropServices.DispIdAttribute(364)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(364)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// ZOrderEx and MoveEx sit after LabelsOnTop in declaration order, so their vtable slots
        /// follow it even though their names pair them with ZOrder and Move.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(365)]
        int ZOrderEx
        {
            [System.Runtime.InteropServices.DispIdAttribute(365)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(365)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(366)]
        void MoveEx([System.Runtime.InteropServices.InAttribute()] int _step);

        /// <summary>
        /// BitWidth, BitHeight, CellWidth and CellHeight are get-only ints, with one slot each.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(401)]
        int BitWidth
        {
            [System.Runtime.InteropServices.DispIdAttribute(401)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(402)]
        int BitHeight
        {
            [System.Runtime.InteropServices.DispIdAttribute(402)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(403)]
        int CellWidth
        {
            [System.Runtime.InteropServices.DispIdAttribute(403)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(404)]
        int CellHeight
        {
            [System.Runtime.InteropServices.DispIdAttribute(404)]
            get;
        }

        /// <summary>
        /// PagesCount is get-only, while CurrentPage below has both a getter and a setter. Any int
        /// can be sent to the setter, because the managed side checks no range against PagesCount.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(405)]
        int PagesCount
        {
            [System.Runtime.InteropServices.DispIdAttribute(405)]
            get;
        }

        [System.Runtime.InteropServices.DispIdAttribute(406)]
        int CurrentPage
        {
            [System.Runtime.InteropServices.DispIdAttribute(406)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(406)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// _ptg is In only. The three ref parameters are In and Out, so the caller's current values
        /// are sent and whatever the component writes is copied back after the call, whether Locate
        /// returns true or false. _rgbMapped travels as an interface pointer, _nativesVals as a
        /// VARIANT (a SAFEARRAY inside arrives as a managed array), and _transparency as a
        /// VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(407)]
        bool Locate([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref XRGBTriple _rgbMapped, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _nativesVals, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool _transparency);

        /// <summary>
        /// PathTab follows the same BSTR get/set marshaling as Path.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(408)]
        string PathTab
        {
            [System.Runtime.InteropServices.DispIdAttribute(408)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(408)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// MinHeight and MaxHeight are 64-bit doubles. Nothing on the managed side enforces any
        /// ordering between them.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(409)]
        double MinHeight
        {
            [System.Runtime.InteropServices.DispIdAttribute(409)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(409)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(410)]
        double MaxHeight
        {
            [System.Runtime.InteropServices.DispIdAttribute(410)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(410)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// IsGridImage is read-write, whereas IsNativeGridImage further down is get-only.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(411)]
        bool IsGridImage
        {
            [System.Runtime.InteropServices.DispIdAttribute(411)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(411)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// _zoom defaults to 0 through a C# optional parameter, which the compiler writes into each
        /// call site that omits it, so changing the default affects callers only after they are
        /// recompiled. The two ref object parameters are VARIANTs that are sent and copied back,
        /// and _extent goes in as an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(412)]
        double CountPixels([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStart, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStop, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] double _zoom = 0);

        /// <summary>
        /// _grid is In only. The component receives a pointer to the caller's object and can act on
        /// that object, but it cannot replace the caller's reference.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(413)]
        bool GetGrid([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_GridArray _grid);

        /// <summary>
        /// _bmp is a ref interface parameter marked In and Out. A null reference is sent as a null
        /// pointer, and any pointer the component writes back becomes the caller's new StdPicture
        /// reference.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(414)]
        bool GetBitmap([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref stdole.StdPicture _bmp);

        /// <summary>
        /// _width and _height are optional and compile to 0 at each call site that omits them. The
        /// _layer and _extent arguments go in as interface pointers.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(415)]
        void ImportLayer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] int _width = 0, [System.Runtime.InteropServices.InAttribute()] int _height = 0);

        /// <summary>
        /// DispIds 290 to 297 are numerically lower than those above, but vtable slots follow
        /// declaration order, not DispId, so these members must stay after ImportLayer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(290)]
        int BandsCount
        {
            [System.Runtime.InteropServices.DispIdAttribute(290)]
            get;
        }

        /// <summary>
        /// NoDataValue is a 32-bit float. Assigning a double needs an explicit cast, which rounds
        /// to single precision before the value reaches the component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(291)]
        float NoDataValue
        {
            [System.Runtime.InteropServices.DispIdAttribute(291)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(291)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// IsNativeGridImage is get-only, so it has a single getter slot.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(292)]
        bool IsNativeGridImage
        {
            [System.Runtime.InteropServices.DispIdAttribute(292)]
            get;
        }

        /// <summary>
        /// GridBand, RedBand, GreenBand and BlueBand are int properties passed unchanged. The
        /// managed side does not check them against BandsCount.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(293)]
        int GridBand
        {
            [System.Runtime.InteropServices.DispIdAttribute(293)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(293)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(294)]
        int RedBand
        {
            [System.Runtime.InteropServices.DispIdAttribute(294)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(294)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(295)]
        int GreenBand
        {
            [System.Runtime.InteropServices.DispIdAttribute(295)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(295)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        [System.Runtime.InteropServices.DispIdAttribute(296)]
        int BlueBand
        {
            [System.Runtime.InteropServices.DispIdAttribute(296)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(296)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }

        /// <summary>
        /// ExportLayer has the same parameter shape as ImportLayer, including the optional _width
        /// and _height that compile to 0 when omitted. Its slot is the last one in this interface's
        /// vtable.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(297)]
        void ExportLayer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] int _width = 0, [System.Runtime.InteropServices.InAttribute()] int _height = 0);
    }
}
