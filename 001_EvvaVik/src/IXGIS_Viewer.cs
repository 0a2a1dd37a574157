/*
 * Declares the managed side of a COM dual interface for a map viewer object, so that .NET code can
 * drive a COM server's viewer through a runtime callable wrapper. No logic runs here; each member
 * only fixes how a call is routed and marshalled. Early-bound calls go through the vtable in
 * declaration order, and late-bound calls go through IDispatch using each member's DispId. Strings
 * cross as BSTRs and object arguments as COM interface pointers. Ref parameters are sent in and
 * read back after the call, and optional parameters carry defaults that C# callers may leave out.
 */
namespace EvvaVik
{
	using System;
    using System.Runtime.InteropServices;

	#pragma warning disable 108

	#region ================ Proxy/Stub Wrappers ================
	#region ================ Interfaces ================

	// Interface: IXGIS_Viewer
	[
        ComImport,
		TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable),
		Guid("82F9C50D-064D-4605-A4D4-845E79A9D0C4")
	]
	public interface IXGIS_Viewer : IXBaseObject
	{
		/// <summary>
		/// Because the interface is dual and ComImport, its members map onto vtable slots in the
		/// order they are declared here. Inserting, removing or reordering any member shifts every
		/// later slot and sends early-bound calls to the wrong server method. FHidden only hides
		/// this property from type-library browsers. Its DispId must still equal the server's own
		/// number, even though it lies far outside the 301 to 451 range used below.
		/// </summary>
		[
			DispId(100000301),
			TypeLibFunc(TypeLibFuncFlags.FHidden)
		]
		int DelphiObj { get; }

		/// <summary>
		/// Both arguments go in by value and nothing is read back. Like DelphiObj, this method is
		/// hidden from browsers but still holds a vtable slot.
		/// </summary>
		[
			DispId(100000302),
			TypeLibFunc(TypeLibFuncFlags.FHidden)
		]
		void AttachDelphiObj([In] int _obj, [In] bool _own);

		[DispId(301)]
		void Lock();

		[DispId(302)]
		void Unlock();

		/// <summary>
		/// The path is marshalled as a BSTR that is allocated for the call. Omitting _strict sends
		/// true, so Open(path) equals Open(path, true).
		/// </summary>
		[DispId(303)]
		void Open(
			[In, MarshalAs(UnmanagedType.BStr)] string _path,
			[In, Optional, DefaultParameterValue(true)] bool _strict);

		[DispId(304)]
		void Close();

		[DispId(305)]
		void ReadConfig();

		[DispId(306)]
		void RereadConfig();

		[DispId(307)]
		void WriteConfig();

		/// <summary>
		/// The layer crosses as a COM interface pointer rather than being marshalled field by
		/// field.
		/// </summary>
		[DispId(308)]
		void Add(
			[In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerAbstract _layer);

		/// <summary>
		/// The name goes as a BSTR. The returned interface pointer reaches managed code wrapped as
		/// IXGIS_LayerAbstract.
		/// </summary>
		[DispId(309)]
		IXGIS_LayerAbstract Get(
			[In, MarshalAs(UnmanagedType.BStr)] string _name);

		[DispId(310)]
		void Delete(
			[In, MarshalAs(UnmanagedType.BStr)] string _name);

		[DispId(311)]
		void Update();

		[DispId(312)]
		void PaintMinimum();

		[DispId(313)]
		void PaintFull();

		[DispId(314)]
		void Draw();

		[DispId(315)]
		void Print_(
			[In, MarshalAs(UnmanagedType.Interface)] IXGIS_Printer _printer);

		/// <summary>
		/// _scale is in/out by ref. The caller's double is sent to the server, and whatever value
		/// the server leaves in it is copied back into the caller's variable when the call returns.
		/// </summary>
		[DispId(316)]
		void PrintRect(
			[In, MarshalAs(UnmanagedType.Interface)] IXGIS_Printer _printer,
			[In, MarshalAs(UnmanagedType.Interface)] XRect _rect,
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent,
			[In, Out] ref double _scale);

		[DispId(317)]
		XList ExportToImageCapabilities(
			[In, MarshalAs(UnmanagedType.BStr)] string _path);

		/// <summary>
		/// Only the path and extent are required. For example, ExportToImage(path, ext) sends width
		/// 1024, height 1024, quality 90, subformat 0 and dpi 300.
		/// </summary>
		[DispId(318)]
		void ExportToImage(
			[In, MarshalAs(UnmanagedType.BStr)] string _path,
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent,
			[In, Optional, DefaultParameterValue(1024)] int _width,
			[In, Optional, DefaultParameterValue(1024)] int _height,
			[In, Optional, DefaultParameterValue(90)] int _quality,
			[In, Optional, DefaultParameterValue(0)] int _subformat,
			[In, Optional, DefaultParameterValue(300)] int _dpi);

		/// <summary>
		/// Calling SaveProject() with no argument sends true for _relativepath.
		/// </summary>
		[DispId(319)]
		void SaveProject(
			[In, Optional, DefaultParameterValue(true)] bool _relativepath);

		[DispId(320)]
		void SaveProjectAs(
			[In, MarshalAs(UnmanagedType.BStr)] string _path,
			[In, Optional, DefaultParameterValue(true)] bool _relativepath);

		[DispId(321)]
		void SaveData();

		[DispId(322)]
		void RevertAll();

		[DispId(323)]
		void SaveAll();

		[DispId(324)]
		bool MustSave();

		[DispId(325)]
		void RecalcExtent();

		[DispId(326)]
		void Reposition();

		[DispId(327)]
		void Invalidate();

		/// <summary>
		/// InvalidateExtent(rct) sends _full as true; pass false to override it.
		/// </summary>
		[DispId(328)]
		void InvalidateExtent(
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _rct,
			[In, Optional, DefaultParameterValue(true)] bool _full);

		[DispId(329)]
		double FullExtentZoom();

		[DispId(330)]
		void FullExtent();

		/// <summary>
		/// _prec has no default and must always be given. Locate(pt, 5.0) sends _visible as true.
		/// </summary>
		[DispId(331)]
		IXGIS_ShapeAbstract Locate(
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg,
			[In] double _prec,
			[In, Optional, DefaultParameterValue(true)] bool _visible);

		/// <summary>
		/// MapToScreen returns an XPoint, whereas MapToScreenEx takes the same XGIS_Point input but
		/// returns an XGIS_Point. The two Ex methods therefore stay in XGIS_Point on both sides.
		/// </summary>
		[DispId(332)]
		XPoint MapToScreen(
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

		[DispId(333)]
		XGIS_Point ScreenToMap(
			[In, MarshalAs(UnmanagedType.Interface)] XPoint _ptg);

		[DispId(334)]
		XGIS_Point MapToScreenEx(
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

		[DispId(335)]
		XGIS_Point ScreentoMapEx(
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

		[DispId(336)]
		XRect MapToScreenRect(
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _rct);

		[DispId(337)]
		XGIS_Extent ScreenToMapRect(
			[In, MarshalAs(UnmanagedType.Interface)] XRect _rct);

		[DispId(338)]
		int PixelsToTwips(
			[In] int _size);

		[DispId(339)]
		int TwipsToPixels(
			[In] int _size);

		/// <summary>
		/// Both offsets are in/out ints, so the server may change the caller's _dx and _dy before
		/// returning. MoveViewportEx below does the same with doubles.
		/// </summary>
		[DispId(340)]
		void MoveViewport(
			[In, Out] ref int _dx,
			[In, Out] ref int _dy);

		/// <summary>
		/// _x and _y are in/out, so the caller's variables can hold different values after the
		/// call.
		/// </summary>
		[DispId(341)]
		void SetViewport(
			[In, Out] ref double _x,
			[In, Out] ref double _y);

		[DispId(342)]
		void CenterViewport(
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

		[DispId(343)]
		void MoveViewportEx(
			[In, Out] ref double _dx,
			[In, Out] ref double _dy);

		[DispId(344)]
		bool InPaint { get; }

		[DispId(345)]
		bool IsEmpty { get; }

		[DispId(362)]
		XList Items { get; }

		[DispId(363)]
		bool InterruptByEsc { get; [param: In] set; }

		[DispId(364)]
		bool IsLocked { get; }

		[DispId(365)]
		bool InIncrementalPaint { get; }

		[DispId(366)]
		bool InDirectPaint { get; }

		[DispId(367)]
		XGIS_DrawMode DrawMode { get; }

		/// <summary>
		/// Both handles are exposed as 32-bit ints and are read-only.
		/// </summary>
		[DispId(368)]
		int HWnd { get; }

		[DispId(369)]
		int HDC { get; }

		[DispId(370)]
		XGIS_Device Device { get; [param: In] set; }

		[DispId(371)]
		string ProjectName { [return: MarshalAs(UnmanagedType.BStr)] get; }

		/// <summary>
		/// Extent and BigExtent are read-only here, while RestrictedExtent and VisibleExtent also
		/// declare setters.
		/// </summary>
		[DispId(373)]
		XGIS_Extent Extent { [return: MarshalAs(UnmanagedType.Interface)] get; }

		[DispId(374)]
		XGIS_Extent BigExtent { [return: MarshalAs(UnmanagedType.Interface)] get; }

		[DispId(375)]
		int BigExtentMargin { get; [param: In] set; }

		[DispId(376)]
		XGIS_Extent RestrictedExtent {
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In]
			set;
		}

		[DispId(377)]
		double RotationAngle { get; [param: In] set; }

		[DispId(378)]
		XGIS_Point RotationPoint {
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In]
			set;
		}

		[DispId(379)]
		XGIS_Units Units { [return: MarshalAs(UnmanagedType.Interface)] get; }

		[DispId(380)]
		XGIS_Extent VisibleExtent {
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In]
			set;
		}

		[DispId(382)]
		XGIS_Point Viewport {
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In]
			set;
		}

		[DispId(383)]
		XPoint ViewportOffset {
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In]
			set;
		}

		[DispId(384)]
		XGIS_Point Center {
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In]
			set;
		}

		[DispId(385)]
		XGIS_Point CenterPtg {
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In]
			set;
		}

		[DispId(386)]
		double Zoom { get; [param: In] set; }

		[DispId(387)]
		double ZoomEx { get; [param: In] set; }

		[DispId(388)]
		double Scale { get; [param: In] set; }

		[DispId(389)]
		string ScaleAsText {
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[param: In, MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(390)]
		int ClientWidth { get; }

		[DispId(391)]
		int ClientHeight { get; }

		[DispId(392)]
		bool RestrictedDrag { get; [param: In] set; }

		[DispId(393)]
		bool CachedPaint { get; [param: In] set; }

		[DispId(394)]
		bool IncrementalPaint { get; [param: In] set; }

		[DispId(395)]
		bool FullPaint { get; [param: In] set; }

		/// <summary>
		/// -501 is the standard COM DISPID for a control's back color, unlike the positive numbers
		/// used elsewhere. The OLE_COLOR alias marks the uint as a color for type-library tools,
		/// and the same pattern is used for the print font and selection colors.
		/// </summary>
		[DispId(-501)]
		uint Color { [return: ComAliasName("stdole.OLE_COLOR")] get; [param: In, ComAliasName("stdole.OLE_COLOR")] set; }

		[DispId(397)]
		int CodePage { get; [param: In] set; }

		[DispId(398)]
		int OutCodePage { get; [param: In] set; }

		[DispId(399)]
		int CharSet { get; [param: In] set; }

		[DispId(400)]
		bool UseRTree { get; [param: In, Optional] set; }

		[DispId(401)]
		int PrinterTileSize { get; [param: In] set; }

		[DispId(402)]
		string PrintTitle {
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[param: In, MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(403)]
		string PrintSubtitle {
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[param: In, MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(404)]
		string PrintFooter {
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[param: In, MarshalAs(UnmanagedType.BStr)]
			set;
		}

		[DispId(405)]
		stdole.StdFont PrintTitleFont {
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In, MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(406)]
		stdole.StdFont PrintSubtitleFont {
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In, MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(407)]
		stdole.StdFont PrintFooterFont {
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In, MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(408)]
		uint PrintTitleFontColor {
			[return: ComAliasName("stdole.OLE_COLOR")]
			get;
			[param: In, ComAliasName("stdole.OLE_COLOR")]
			set;
		}

		[DispId(409)]
		uint PrintSubtitleFontColor {
			[return: ComAliasName("stdole.OLE_COLOR")]
			get;
			[param: In, ComAliasName("stdole.OLE_COLOR")]
			set;
		}

		[DispId(410)]
		uint PrintFooterFontColor {
			[return: ComAliasName("stdole.OLE_COLOR")]
			get;
			[param: In, ComAliasName("stdole.OLE_COLOR")]
			set;
		}

		/// <summary>
		/// The picture is passed by ref as an interface, so after the call the caller's variable
		/// may refer to a different picture object than the one passed in. PrintWMF follows the
		/// same pattern.
		/// </summary>
		[DispId(411)]
		void PrintBmp(
			[In, Out, MarshalAs(UnmanagedType.Interface)] ref stdole.StdPicture _bmp);

		[DispId(412)]
		void PrintWMF(
			[In, Out, MarshalAs(UnmanagedType.Interface)] ref stdole.StdPicture _wmf);

		[DispId(413)]
		void PrintClipboard();

		/// <summary>
		/// The device context is passed as a plain int. _scale is in/out as in PrintRect.
		/// </summary>
		[DispId(414)]
		void PrintDC(
			[In] int _dc,
			[In] int _dpi,
			[In, MarshalAs(UnmanagedType.Interface)] XRect _rect,
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent,
			[In, Out] ref double _scale);

		[DispId(416)]
		void BusyPrepare();

		[DispId(417)]
		void BusyRelease();

		/// <summary>
		/// _pos and _end go in by value, while _abort is in/out. The caller's flag is sent to the
		/// server and read back, so its value after the call comes from the server.
		/// </summary>
		[DispId(418)]
		void BusyShake(
			[In] int _pos,
			[In] int _end,
			[In, Out] ref bool _abort);

		[DispId(419)]
		int ChartLabelCache { get; }

		[DispId(420)]
		void CreateOnBitmap(
			[In, MarshalAs(UnmanagedType.Interface)] stdole.StdPicture _bitmap);

		[DispId(421)]
		void CreateOnMetafile(
			[In, MarshalAs(UnmanagedType.Interface)] stdole.StdPicture _metafile);

		[DispId(422)]
		XGIS_Device DeviceOld { get; }

		[DispId(423)]
		void DrawSelection();

		[DispId(424)]
		void HourglassPrepare();

		[DispId(425)]
		void HourglassRelease();

		[DispId(426)]
		bool HourglassShake();

		[DispId(427)]
		void Interrupt();

		[DispId(428)]
		bool IsBusy { get; }

		[DispId(431)]
		void PostCache(
			[In] int _handle);

		/// <summary>
		/// LockCacheChart and LockCacheLabel return an XGIS_Device, which is the same type that
		/// UnlockCache takes as its argument.
		/// </summary>
		[DispId(432)]
		XGIS_Device LockCacheChart();

		[DispId(433)]
		XGIS_Device LockCacheLabel();

		[DispId(434)]
		void UnlockCache(
			[In] XGIS_Device _handle);

		/// <summary>
		/// The int returned here has the type that UnlockTransparent takes. Leaving out _factorB
		/// sends 0, so LockTransparent(50) sends 50 and 0.
		/// </summary>
		[DispId(435)]
		int LockTransparent(
			[In] int _factorA,
			[In, Optional, DefaultParameterValue(0)] int _factorB);

		[DispId(436)]
		void UnlockTransparent(
			[In] int _handle);

		[DispId(437)]
		XGIS_Extent TileExtent { [return: MarshalAs(UnmanagedType.Interface)] get; }

		[DispId(438)]
		uint SelectionColor { [return: ComAliasName("stdole.OLE_COLOR")] get; [param: In, ComAliasName("stdole.OLE_COLOR")] set; }

		[DispId(440)]
		stdole.StdPicture SelectionPattern {
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In, MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(441)]
		int SelectionTransparency { get; [param: In] set; }

		[DispId(442)]
		int SelectionWidth { get; [param: In] set; }

		[DispId(443)]
		bool SelectionOutlineOnly { get; [param: In] set; }

		[DispId(444)]
		stdole.StdPicture TilePicture {
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[param: In, MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[DispId(445)]
		bool InScreenContext { get; }

		[DispId(446)]
		bool OldCachedPaint { get; [param: In] set; }

		[DispId(447)]
		bool PrinterModeDraft { get; [param: In] set; }

		[DispId(448)]
		bool PrinterModeForceBitmap { get; [param: In] set; }

		/// <summary>
		/// _text is optional, so BusyPrepareEx() can be called with no arguments.
		/// </summary>
		[DispId(449)]
		void BusyPrepareEx(
			[In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string _text);

		[DispId(450)]
		string BusyText { [return: MarshalAs(UnmanagedType.BStr)] get; }

		/// <summary>
		/// The defaults match ExportToImage (1024, 1024, 90, 0), but there is no _dpi parameter.
		/// ExportToGrid(path, ext) therefore sends four defaulted values instead of five.
		/// </summary>
		[DispId(451)]
		void ExportToGrid(
			[In, MarshalAs(UnmanagedType.BStr)] string _path,
			[In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent,
			[In, Optional, DefaultParameterValue(1024)] int _width,
			[In, Optional, DefaultParameterValue(1024)] int _height,
			[In, Optional, DefaultParameterValue(90)] int _quality,
			[In, Optional, DefaultParameterValue(0)] int _subformat);
	}

	#endregion
	#endregion
}
