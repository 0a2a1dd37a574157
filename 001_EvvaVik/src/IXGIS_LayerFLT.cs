/*
 * Declares a COM interface through which managed code drives a native layer object. Every member
 * is marked InternalCall, so the runtime forwards each call to the COM object behind the runtime
 * callable wrapper, and no C# body runs. Members cover naming, painting, configuration and saving,
 * extents and projection, and raster-specific data such as pixel sizes, pages, bands and grid or
 * bitmap extraction. Strings cross as BSTR, objects as COM interface pointers, and ref arguments
 * are copied in and back out around each call. No state is kept on the managed side; every value
 * read here comes from the native object at the moment of the call.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace EvvaVik
{
    /// <summary>
    /// Casting a COM object to this type makes the runtime QueryInterface for the Guid below, so
    /// changing it makes the cast fail with InvalidCastException. No InterfaceType attribute is
    /// given, so the interface is treated as dual and early-bound calls go through vtable slots in
    /// declaration order. Inserting, removing or reordering members shifts those slots, and calls
    /// would then reach the wrong native functions. The DispId values only serve late-bound
    /// IDispatch callers.
    /// </summary>
    [ComImport]
    [Guid("D8C621ED-053B-4AC8-A369-2ED530D4C352")]
    [TypeLibType(4160)]
    public interface IXGIS_LayerFLT : IXBaseObject
    {
        /// <summary>
        /// Read-only 32-bit value. It has no setter, so the only member here that takes such a
        /// value is AttachDelphiObj below.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj { [MethodImpl(MethodImplOptions.InternalCall)][DispId(100000301)][TypeLibFunc((short)64)]get; }

        /// <summary>
        /// Both arguments are in-only. The bool travels as a VARIANT_BOOL, which is the default for
        /// bool parameters on COM interface methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc((short)64)]
        [DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        /// <summary>
        /// The getter and setter share DispId 301, as every read/write property here shares one id.
        /// Late-bound callers pick the accessor by invoke kind (property get or put), not by the
        /// id. The setter passes the managed string as a BSTR allocated for the call.
        /// </summary>
        [DispId(301)]
        string Path { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(301)]
            [return: MarshalAs(UnmanagedType.BStr)]get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(301)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]set;
        }

        [DispId(302)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(302)]
            [return: MarshalAs(UnmanagedType.BStr)]get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(302)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]set;
        }

        /// <summary>
        /// Like every bool in this interface, this crosses as a VARIANT_BOOL (-1 for true, 0 for
        /// false) and is converted back to a managed bool.
        /// </summary>
        [DispId(303)]
        bool StoreParamsInProject
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(303)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(303)]
            [param: In]set;
        }

        [DispId(304)]
        int Tag
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(304)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(304)]
            [param: In]set;
        }

        /// <summary>
        /// PreserveSig is not set, so a failing HRESULT from any of these calls surfaces as a
        /// COMException rather than as a return value. The bool results of Draw, DrawLabel and
        /// DrawChart are the method's declared output, not a status code.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(305)]
        void Paint();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(306)]
        bool Draw();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(307)]
        void DrawEditingPoints();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(308)]
        void PaintLabel();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(309)]
        void PaintChart();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(310)]
        bool DrawLabel();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(311)]
        bool DrawChart();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(312)]
        void RevertAll();
        /// <summary>
        /// Read-only: it has no set accessor, so an assignment from C# does not compile. The value
        /// can change only through calls on the native object, such as Lock and Unlock below.
        /// </summary>
        [DispId(313)]
        bool IsLocked { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(313)]
            get;
        }

        /// <summary>
        /// Declared as DateTime, which COM interop marshals by default as an OLE Automation DATE, a
        /// double counting days. The wrapper converts it to a managed DateTime on return.
        /// </summary>
        [DispId(314)]
        DateTime Age { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(314)]
            get;
        }

        /// <summary>
        /// The enum crosses as its underlying integer. A value the native side returns that matches
        /// no named member still arrives, as an unnamed enum value.
        /// </summary>
        [DispId(315)]
        XGIS_LayerSubType SubType { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(315)]
            get;
        }

        /// <summary>
        /// The getter returns whatever extent object the native side hands back, wrapped in a
        /// runtime callable wrapper. The setter passes a pointer to the caller's object, not a
        /// managed copy.
        /// </summary>
        [DispId(318)]
        XGIS_Extent Extent { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(318)]
            [return: MarshalAs(UnmanagedType.Interface)]get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(318)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]set;
        }

        [DispId(319)]
        XGIS_Extent ProjectedExtent { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(319)]
            [return: MarshalAs(UnmanagedType.Interface)]get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(319)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]set;
        }

        /// <summary>
        /// Read-only interface pointer. VerticalUnits further down has the same shape.
        /// </summary>
        [DispId(320)]
        XGIS_Units Units { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(320)]
            [return: MarshalAs(UnmanagedType.Interface)]get;
        }

        [DispId(321)]
        bool Active { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(321)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(321)]
            [param: In]set;
        }

        [DispId(322)]
        bool Collapsed
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(322)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(322)]
            [param: In]set;
        }

        /// <summary>
        /// Read-only. The setter-less properties in this interface are IsLocked, Age, SubType,
        /// Units, DirectMode, CharSet, FileInfo, IsOpened, VerticalUnits, BitWidth, BitHeight,
        /// CellWidth, CellHeight, PagesCount, BandsCount and IsNativeGridImage.
        /// </summary>
        [DispId(323)]
        bool DirectMode { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(323)]
            get;
        }

        [DispId(324)]
        int ZOrder { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(324)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(324)]
            [param: In]set;
        }

        [DispId(325)]
        bool UseFileParams
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(325)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(325)]
            [param: In]set;
        }

        [DispId(326)]
        bool UseConfig
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(326)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(326)]
            [param: In]set;
        }

        [DispId(327)]
        string ConfigName { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(327)]
            [return: MarshalAs(UnmanagedType.BStr)]get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(327)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]set;
        }

        [DispId(328)]
        bool IncrementalPaint
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(328)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(328)]
            [param: In]set;
        }

        [DispId(329)]
        bool CachedPaint
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(329)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(329)]
            [param: In]set;
        }

        /// <summary>
        /// Get and set both carry the enum as its underlying integer. Alive and Dormant further
        /// down are separate calls with their own DispIds, 349 and 350.
        /// </summary>
        [DispId(330)]
        XGIS_LayerDormantMode DormantMode
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(330)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(330)]
            [param: In]set;
        }

        [DispId(331)]
        int CodePage
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(331)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(331)]
            [param: In]set;
        }

        [DispId(332)]
        int OutCodePage
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(332)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(332)]
            [param: In]set;
        }

        [DispId(333)]
        int CharSet { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(333)]
            get;
        }

        /// <summary>
        /// The step is a signed 32-bit value passed in only. MoveEx at DispId 366 has the same
        /// signature but a separate vtable slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(334)]
        void Move([In] int _step);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(335)]
        void ReadConfig();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(336)]
        void RereadConfig();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(337)]
        void WriteConfig();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(338)]
        void SaveAll();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(339)]
        void SaveData();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(340)]
        bool MustSave();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(341)]
        void RecalcExtent();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(342)]
        void RecalcProjectedExtent();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(343)]
        void Lock();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(344)]
        void Unlock();
        /// <summary>
        /// Project, Project3D, Unproject and Unproject3D each take a point by interface pointer, in
        /// only, and return a point interface. The returned object is whatever the native side
        /// produces, wrapped for managed use. Because the argument is [In] and not ref, the
        /// caller's variable itself is never replaced.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(345)]
        XGIS_Point Project([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(346)]
        XGIS_Point3D Project3D([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(347)]
        XGIS_Point Unproject([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(348)]
        XGIS_Point3D Unproject3D([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(349)]
        void Alive();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(350)]
        void Dormant();
        /// <summary>
        /// DispIds jump from 350 to 354 here. The declaration position, not the id, fixes the
        /// vtable slot, so this member must stay where it is.
        /// </summary>
        [DispId(354)]
        string Caption
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(354)]
            [return: MarshalAs(UnmanagedType.BStr)]get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(354)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]set;
        }

        [DispId(355)]
        int Transparency
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(355)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(355)]
            [param: In]set;
        }

        [DispId(356)]
        int Addition
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(356)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(356)]
            [param: In]set;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(357)]
        void Open();
        [DispId(358)]
        string Comments
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(358)]
            [return: MarshalAs(UnmanagedType.BStr)]get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(358)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]set;
        }

        [DispId(359)]
        string FileInfo { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(359)]
            [return: MarshalAs(UnmanagedType.BStr)]get;
        }

        [DispId(360)]
        bool HideFromLegend
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(360)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(360)]
            [param: In]set;
        }

        [DispId(361)]
        bool IsOpened { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(361)]
            get;
        }

        /// <summary>
        /// Marshalled as IUnknown, so any COM object, or a managed object exposed through a COM
        /// callable wrapper, can be stored. The getter returns either a runtime callable wrapper or
        /// the original managed object.
        /// </summary>
        [DispId(362)]
        object TagReference
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(362)]
            [return: MarshalAs(UnmanagedType.IUnknown)]get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(362)]
            [param: In]
            [param: MarshalAs(UnmanagedType.IUnknown)]set;
        }

        [DispId(363)]
        XGIS_Units VerticalUnits { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(363)]
            [return: MarshalAs(UnmanagedType.Interface)]get;
        }

        [DispId(364)]
        bool LabelsOnTop
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(364)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(364)]
            [param: In]set;
        }

        [DispId(365)]
        int ZOrderEx
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(365)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(365)]
            [param: In]set;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(366)]
        void MoveEx([In] int _step);
        /// <summary>
        /// BitWidth, BitHeight, CellWidth and CellHeight are read-only ints fetched on each access.
        /// Cache them locally when reading them in a loop to avoid repeated cross-boundary calls.
        /// </summary>
        [DispId(401)]
        int BitWidth { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(401)]
            get;
        }

        [DispId(402)]
        int BitHeight { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(402)]
            get;
        }

        [DispId(403)]
        int CellWidth { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(403)]
            get;
        }

        [DispId(404)]
        int CellHeight { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(404)]
            get;
        }

        [DispId(405)]
        int PagesCount { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(405)]
            get;
        }

        /// <summary>
        /// Read/write int, while PagesCount just above is read-only.
        /// </summary>
        [DispId(406)]
        int CurrentPage
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(406)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(406)]
            [param: In]set;
        }

        /// <summary>
        /// All three ref arguments are [In][Out]. C# requires them to be assigned before the call;
        /// the marshaller sends their current values and writes back whatever the native side
        /// leaves in them. _nativesVals is marshalled as a VARIANT (UnmanagedType.Struct on
        /// object), so after the call it can hold any boxed type or array a VARIANT can carry. The
        /// caller must inspect its runtime type rather than assume one. The point argument is
        /// in-only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(407)]
        bool Locate([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In][Out] [MarshalAs(UnmanagedType.Interface)] ref XRGBTriple _rgbMapped, [In][Out] [MarshalAs(UnmanagedType.Struct)] ref object _nativesVals, [In][Out] ref bool _transparency);
        [DispId(408)]
        string PathTab
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(408)]
            [return: MarshalAs(UnmanagedType.BStr)]get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(408)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]set;
        }

        [DispId(409)]
        double MinHeight
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(409)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(409)]
            [param: In]set;
        }

        [DispId(410)]
        double MaxHeight
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(410)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(410)]
            [param: In]set;
        }

        [DispId(411)]
        bool IsGridImage
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(411)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(411)]
            [param: In]set;
        }

        /// <summary>
        /// Both ref VARIANT arguments are sent in and written back, like those in Locate. _zoom has
        /// a C# default of 0.0. A call that omits it has 0.0 compiled into the call site and sent
        /// explicitly, so the native side cannot tell an omitted zoom from a literal 0.0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(412)]
        double CountPixels([In][Out] [MarshalAs(UnmanagedType.Struct)] ref object _ntvsValsStart, [In][Out] [MarshalAs(UnmanagedType.Struct)] ref object _ntvsValsStop, [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] double _zoom = 0.0);
        /// <summary>
        /// The grid is passed [In] by interface pointer. The native side can fill the caller's grid
        /// object only through its interface; it cannot swap in a different object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(413)]
        bool GetGrid([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] [MarshalAs(UnmanagedType.Interface)] XGIS_GridArray _grid);
        /// <summary>
        /// Unlike GetGrid, the picture is passed by ref, so after the call the caller's variable
        /// may refer to a different StdPicture object than the one passed in.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(414)]
        bool GetBitmap([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In][Out] [MarshalAs(UnmanagedType.Interface)] ref stdole.StdPicture _bmp);
        /// <summary>
        /// _width and _height default to 0 in C#. Omitting them compiles as passing 0 for both; the
        /// call site does not compute a size.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(415)]
        void ImportLayer([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] int _width = 0, [In] int _height = 0);
        /// <summary>
        /// DispIds 290 to 297 come after 415 in declaration order. Vtable slots follow declaration
        /// order, not DispId, so these members must not be moved up to sort them numerically.
        /// </summary>
        [DispId(290)]
        int BandsCount { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(290)]
            get;
        }

        /// <summary>
        /// Declared as float, a 32-bit value. Assigning a double in C# needs an explicit cast, and
        /// values with more precision than float holds are rounded before they reach the native
        /// side.
        /// </summary>
        [DispId(291)]
        float NoDataValue
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(291)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(291)]
            [param: In]set;
        }

        [DispId(292)]
        bool IsNativeGridImage { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(292)]
            get;
        }

        /// <summary>
        /// GridBand, RedBand, GreenBand and BlueBand are plain read/write ints. BandsCount above
        /// reports the count; nothing on the managed side checks an assigned band number against
        /// it.
        /// </summary>
        [DispId(293)]
        int GridBand
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(293)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(293)]
            [param: In]set;
        }

        [DispId(294)]
        int RedBand
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(294)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(294)]
            [param: In]set;
        }

        [DispId(295)]
        int GreenBand
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(295)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(295)]
            [param: In]set;
        }

        [DispId(296)]
        int BlueBand
        { [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(296)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(296)]
            [param: In]set;
        }

        /// <summary>
        /// Same parameter shape and defaults as ImportLayer, including width and height of 0 when
        /// omitted, but a separate DispId and vtable slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(297)]
        void ExportLayer([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] int _width = 0, [In] int _height = 0);
    }
}
