#pragma warning disable 1591

namespace EvvaVik
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport tells the runtime that the type is defined by an external COM component, so the
    /// GUID must match that component's interface ID exactly or the cast to this interface fails.
    /// TypeLibType 4160 is FDual (0x40) plus FDispatchable (0x1000), so the interface can be
    /// reached both through its vtable and through IDispatch::Invoke by DispId.
    /// </summary>
    [ComImport()]
    [Guid("34DE07C4-E010-4643-9F46-84A417E50D12")]
    [TypeLibType(4160)]
    public interface IXGIS_LayerWMS : IXBaseObject
    {
        /// <summary>
        /// DispId 100000301 sits far outside the 290–503 range that the other members use, and
        /// TypeLibFunc(64) is the FHidden flag, so tools that browse the type library do not list
        /// this accessor. The getter returns a plain 32-bit integer.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj
        {
            [DispId(100000301)]
            [TypeLibFunc(64)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        /// <summary>
        /// Hidden with the same FHidden flag and given the DispId next to DelphiObj's. It takes an
        /// int of the same type that DelphiObj returns, plus a bool that is marshalled as a
        /// two-byte VARIANT_BOOL.
        /// </summary>
        [TypeLibFunc(64)]
        [DispId(100000302)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// On get, the returned BSTR is copied into a new managed string. On set, the marshaller
        /// allocates a BSTR for the call and frees it afterwards, and a null string is passed as a
        /// null BSTR rather than an empty one.
        /// </summary>
        [DispId(301)]
        string Path
        {
            [DispId(301)]
            [return : MarshalAs(UnmanagedType.BStr)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [param : MarshalAs(UnmanagedType.BStr)]
            [DispId(301)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(302)]
        string Name
        {
            [DispId(302)]
            [return : MarshalAs(UnmanagedType.BStr)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [param : MarshalAs(UnmanagedType.BStr)]
            [DispId(302)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        /// <summary>
        /// Flags such as this one are exchanged as VARIANT_BOOL, where true is -1, and the interop
        /// layer converts them to and from .NET bool.
        /// </summary>
        [DispId(303)]
        bool StoreParamsInProject
        {
            [DispId(303)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(303)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        /// <summary>
        /// Tag is a plain int that the caller can read and write. It is separate from TagReference,
        /// which holds an object reference instead.
        /// </summary>
        [DispId(304)]
        int Tag
        {
            [DispId(304)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(304)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        /// <summary>
        /// The members with DispIds 305 to 311 take no arguments. Only Draw, DrawLabel and
        /// DrawChart return a bool, whose meaning is decided by the COM side.
        /// </summary>
        [DispId(305)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void Paint();
        [DispId(306)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool Draw();
        [DispId(307)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void DrawEditingPoints();
        [DispId(308)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void PaintLabel();
        [DispId(309)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void PaintChart();
        [DispId(310)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool DrawLabel();
        [DispId(311)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool DrawChart();
        [DispId(312)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void RevertAll();
        /// <summary>
        /// Read-only through this interface, because no setter is declared. The Lock and Unlock
        /// methods (DispIds 343 and 344) are the only members here whose names relate to it.
        /// </summary>
        [DispId(313)]
        bool IsLocked
        {
            [DispId(313)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        /// <summary>
        /// System.DateTime crosses COM as an OLE Automation DATE, a double that counts days.
        /// Time-zone information is not carried, so the returned value has Kind set to Unspecified.
        /// </summary>
        [DispId(314)]
        System.DateTime Age
        {
            [DispId(314)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        [DispId(315)]
        XGIS_LayerSubType SubType
        {
            [DispId(315)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        /// <summary>
        /// Each get returns a runtime-callable wrapper around the COM extent object, and a set
        /// passes an interface pointer to it. Whether the COM side keeps that object or copies its
        /// values cannot be determined from this declaration.
        /// </summary>
        [DispId(318)]
        XGIS_Extent Extent
        {
            [DispId(318)]
            [return : MarshalAs(UnmanagedType.Interface)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [param : MarshalAs(UnmanagedType.Interface)]
            [DispId(318)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(319)]
        XGIS_Extent ProjectedExtent
        {
            [DispId(319)]
            [return : MarshalAs(UnmanagedType.Interface)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [param : MarshalAs(UnmanagedType.Interface)]
            [DispId(319)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        /// <summary>
        /// Read-only. The returned XGIS_Units is a wrapper around a COM object, not a managed copy.
        /// </summary>
        [DispId(320)]
        XGIS_Units Units
        {
            [DispId(320)]
            [return : MarshalAs(UnmanagedType.Interface)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        [DispId(321)]
        bool Active
        {
            [DispId(321)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(321)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(322)]
        bool Collapsed
        {
            [DispId(322)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(322)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        /// <summary>
        /// DirectMode has only a getter, so callers can read it but cannot switch it through this
        /// interface.
        /// </summary>
        [DispId(323)]
        bool DirectMode
        {
            [DispId(323)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        /// <summary>
        /// ZOrder and ZOrderEx are separate int properties with their own DispIds (324 and 365),
        /// and each is paired by name with Move or MoveEx. Setting one gives no guarantee about the
        /// value read from the other.
        /// </summary>
        [DispId(324)]
        int ZOrder
        {
            [DispId(324)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(324)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(325)]
        bool UseFileParams
        {
            [DispId(325)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(325)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(326)]
        bool UseConfig
        {
            [DispId(326)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(326)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(327)]
        string ConfigName
        {
            [DispId(327)]
            [return : MarshalAs(UnmanagedType.BStr)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [param : MarshalAs(UnmanagedType.BStr)]
            [DispId(327)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(328)]
        bool IncrementalPaint
        {
            [DispId(328)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(328)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(329)]
        bool CachedPaint
        {
            [DispId(329)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(329)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        /// <summary>
        /// Enum-typed properties such as this one are marshalled as their underlying integer, so
        /// the managed enum values must match the numbers the COM component uses.
        /// </summary>
        [DispId(330)]
        XGIS_LayerDormantMode DormantMode
        {
            [DispId(330)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(330)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(331)]
        int CodePage
        {
            [DispId(331)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(331)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(332)]
        int OutCodePage
        {
            [DispId(332)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(332)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        /// <summary>
        /// CharSet has only a getter, unlike CodePage and OutCodePage, which can both be written.
        /// </summary>
        [DispId(333)]
        int CharSet
        {
            [DispId(333)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        /// <summary>
        /// The step is passed by value as a 32-bit signed int. Its sign and range are interpreted
        /// only by the COM object.
        /// </summary>
        [DispId(334)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void Move([In] int _step);
        /// <summary>
        /// ReadConfig, RereadConfig and WriteConfig take no arguments and return nothing. Any
        /// failure reported through the HRESULT reaches the caller as a managed COMException.
        /// </summary>
        [DispId(335)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void ReadConfig();
        [DispId(336)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void RereadConfig();
        [DispId(337)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void WriteConfig();
        [DispId(338)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void SaveAll();
        [DispId(339)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void SaveData();
        /// <summary>
        /// MustSave is the only member in the 338–344 group that returns a value: a VARIANT_BOOL
        /// converted to bool.
        /// </summary>
        [DispId(340)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool MustSave();
        [DispId(341)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void RecalcExtent();
        [DispId(342)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void RecalcProjectedExtent();
        [DispId(343)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void Lock();
        [DispId(344)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void Unlock();
        /// <summary>
        /// The input point is marked In only, so the marshaller passes the interface pointer
        /// without expecting it back. The result is a separate wrapped XGIS_Point.
        /// </summary>
        [DispId(345)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return : MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Project([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        /// <summary>
        /// Project3D and Unproject3D repeat the Project and Unproject pattern with XGIS_Point3D for
        /// both the argument and the result.
        /// </summary>
        [DispId(346)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return : MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Project3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [DispId(347)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return : MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Unproject([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [DispId(348)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return : MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        /// <summary>
        /// Alive and Dormant take no arguments. They share a name pattern with the DormantMode
        /// property but are called independently of it.
        /// </summary>
        [DispId(349)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void Alive();
        [DispId(350)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void Dormant();
        [DispId(354)]
        string Caption
        {
            [DispId(354)]
            [return : MarshalAs(UnmanagedType.BStr)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [param : MarshalAs(UnmanagedType.BStr)]
            [DispId(354)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        /// <summary>
        /// Transparency and Addition are plain ints. Their valid ranges are enforced, if at all,
        /// only by the COM implementation.
        /// </summary>
        [DispId(355)]
        int Transparency
        {
            [DispId(355)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(355)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(356)]
        int Addition
        {
            [DispId(356)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(356)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(357)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void Open();
        [DispId(358)]
        string Comments
        {
            [DispId(358)]
            [return : MarshalAs(UnmanagedType.BStr)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [param : MarshalAs(UnmanagedType.BStr)]
            [DispId(358)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(359)]
        string FileInfo
        {
            [DispId(359)]
            [return : MarshalAs(UnmanagedType.BStr)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        [DispId(360)]
        bool HideFromLegend
        {
            [DispId(360)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(360)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(361)]
        bool IsOpened
        {
            [DispId(361)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        /// <summary>
        /// Marshalled as IUnknown, so any COM object or managed object can be stored. A managed
        /// object is handed over through a COM-callable wrapper, and reading the property back
        /// returns whatever object the COM side holds.
        /// </summary>
        [DispId(362)]
        object TagReference
        {
            [DispId(362)]
            [return : MarshalAs(UnmanagedType.IUnknown)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [param : MarshalAs(UnmanagedType.IUnknown)]
            [DispId(362)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        /// <summary>
        /// VerticalUnits is read-only and marshalled as an interface, like Units.
        /// </summary>
        [DispId(363)]
        XGIS_Units VerticalUnits
        {
            [DispId(363)]
            [return : MarshalAs(UnmanagedType.Interface)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        [DispId(364)]
        bool LabelsOnTop
        {
            [DispId(364)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(364)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(365)]
        int ZOrderEx
        {
            [DispId(365)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(365)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        /// <summary>
        /// Declared last in the 3xx block. Its DispId (366) is the highest in that range, so its
        /// slot comes after the other shared layer members.
        /// </summary>
        [DispId(366)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void MoveEx([In] int _step);
        /// <summary>
        /// The DispIds switch here to the 401–415 series, and after 415 they go back to 290–297 and
        /// then to 501–503. Vtable order follows this declaration order, not the numbers, so the
        /// sequence must be kept as written.
        /// </summary>
        [DispId(401)]
        int BitWidth
        {
            [DispId(401)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        [DispId(402)]
        int BitHeight
        {
            [DispId(402)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        [DispId(403)]
        int CellWidth
        {
            [DispId(403)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        [DispId(404)]
        int CellHeight
        {
            [DispId(404)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        /// <summary>
        /// PagesCount is read-only, while CurrentPage beside it can be set. The range of pages
        /// accepted is not checked on the managed side.
        /// </summary>
        [DispId(405)]
        int PagesCount
        {
            [DispId(405)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        [DispId(406)]
        int CurrentPage
        {
            [DispId(406)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(406)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        /// <summary>
        /// Three of the parameters are In/Out by reference. C# therefore requires the caller to
        /// initialise the colour interface, the VARIANT-marshalled object and the transparency flag
        /// before the call, and the COM side may replace all three. The bool result is returned
        /// separately from these outputs.
        /// </summary>
        [DispId(407)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool Locate([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In, Out, MarshalAs(UnmanagedType.Interface)] ref XRGBTriple _rgbMapped, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object _nativesVals, [In, Out] ref bool _transparency);
        [DispId(408)]
        string PathTab
        {
            [DispId(408)]
            [return : MarshalAs(UnmanagedType.BStr)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [param : MarshalAs(UnmanagedType.BStr)]
            [DispId(408)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        /// <summary>
        /// MinHeight and MaxHeight are doubles that can be written. Nothing here checks that
        /// MinHeight stays at or below MaxHeight.
        /// </summary>
        [DispId(409)]
        double MinHeight
        {
            [DispId(409)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(409)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(410)]
        double MaxHeight
        {
            [DispId(410)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(410)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(411)]
        bool IsGridImage
        {
            [DispId(411)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(411)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        /// <summary>
        /// Both native-value arguments are VARIANTs passed by reference in both directions. The
        /// extent is passed as an interface pointer. Because of Optional with
        /// DefaultParameterValue(0d), a C# caller that leaves out the zoom sends 0.0.
        /// </summary>
        [DispId(412)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        double CountPixels([In, Out, MarshalAs(UnmanagedType.Struct)] ref object _ntvsValsStart, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object _ntvsValsStop, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, Optional, DefaultParameterValue(0d)] double _zoom);
        /// <summary>
        /// The grid array is passed In only, as an interface pointer, so any filling happens on the
        /// COM object itself rather than through a replaced reference. The bool result is the only
        /// status the call returns.
        /// </summary>
        [DispId(413)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool GetGrid([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.Interface)] XGIS_GridArray _grid);
        /// <summary>
        /// The picture is passed by reference as a COM interface, so the COM side may hand back a
        /// different StdPicture than the one supplied. The caller must hold a variable, which may
        /// be null, to receive it.
        /// </summary>
        [DispId(414)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool GetBitmap([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, Out, MarshalAs(UnmanagedType.Interface)] ref stdole.StdPicture _bmp);
        /// <summary>
        /// Width and height are Optional with a default of 0, so ImportLayer(layer, extent) sends
        /// zeros for both. ExportLayer has the same shape and the same defaults.
        /// </summary>
        [DispId(415)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void ImportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, Optional, DefaultParameterValue(0)] int _width, [In, Optional, DefaultParameterValue(0)] int _height);
        [DispId(290)]
        int BandsCount
        {
            [DispId(290)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        /// <summary>
        /// A 4-byte single. A double compared against it should first be narrowed to float, because
        /// a value such as 0.1 is not exactly equal in the two precisions.
        /// </summary>
        [DispId(291)]
        float NoDataValue
        {
            [DispId(291)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(291)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        /// <summary>
        /// IsNativeGridImage is read-only, whereas IsGridImage can be set.
        /// </summary>
        [DispId(292)]
        bool IsNativeGridImage
        {
            [DispId(292)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        /// <summary>
        /// GridBand, RedBand, GreenBand and BlueBand are writable ints, and BandsCount is
        /// read-only. No bounds check links them on the managed side.
        /// </summary>
        [DispId(293)]
        int GridBand
        {
            [DispId(293)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(293)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(294)]
        int RedBand
        {
            [DispId(294)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(294)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(295)]
        int GreenBand
        {
            [DispId(295)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(295)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(296)]
        int BlueBand
        {
            [DispId(296)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param : In]
            [DispId(296)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        [DispId(297)]
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void ExportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, Optional, DefaultParameterValue(0)] int _width, [In, Optional, DefaultParameterValue(0)] int _height);
        /// <summary>
        /// The setter parameter is marked Optional, but the value is still marshalled as the enum's
        /// underlying integer.
        /// </summary>
        [DispId(501)]
        XGIS_LayerWMSImage ImageFormat
        {
            [DispId(501)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            [param: In]
            [param: Optional]
            [DispId(501)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            set;
        }
        /// <summary>
        /// FoundLayers and UseLayers have only getters. Callers cannot replace either list object
        /// and can only work with the XStringList wrapper returned for each.
        /// </summary>
        [DispId(502)]
        XStringList FoundLayers
        {
            [DispId(502)]
            [return : MarshalAs(UnmanagedType.Interface)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        [DispId(503)]
        XStringList UseLayers
        {
            [DispId(503)]
            [return : MarshalAs(UnmanagedType.Interface)]
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
    }
}
