using System;
using System.Runtime.InteropServices;
namespace EvvaVik
{
    /// <summary>
    ///	<para>
    ///		Class for handling pixel based layers. Allows changing the values in-memory at runtime.
    ///	</para>
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [Guid("6332979F-6535-4A96-A006-59A557FCECA8")]
    public interface IXGIS_LayerPixelStore : IXBaseObject
    {
        #region IXBaseObject
        /// <summary>
        ///		Pointer to associated Delphi object.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj
        {
            // This getter is hidden from type library browsers but can still be called late-bound
            // through IDispatch by its DispId. DelphiObj and AttachDelphiObj are declared again
            // here, even though they come from IXBaseObject. A ComImport interface only gets
            // vtable slots for members it declares itself, so inherited members must be repeated,
            // in the base order, ahead of this interface's own members. Removing or reordering
            // them shifts every later slot, and early-bound calls would then reach the wrong
            // method.
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            [DispId(100000301)]
            get;
        }

        /// <summary>
        ///		Method to attach Delphi object. For internal use only.
        /// </summary>
        /// <param name="_obj">
        ///		Delphi object to be attached.
        /// </param>
        /// <param name="_own">
        ///		If true then release of class will deallocate also Delphi
        ///  object.
        /// </param>
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(100000302)]
        void AttachDelphiObj(
            [In]
            int _obj,
            [In]
            bool _own
        );
        #endregion
        /// <summary>
        ///	<para>
        ///		Folder where the layer data is stored.
        ///	</para>
        /// </summary>
        [DispId(301)]
        string Path { [DispId(301)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(301)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Name of the layer.
        /// </summary>
        [DispId(302)]
        string Name { [DispId(302)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(302)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        ///		Determines if layer props shall be stored within project file (gpr)
        ///		or separate own file (tgwp).
        /// </summary>
        [DispId(303)]
        bool StoreParamsInProject { [DispId(303)] get; [DispId(303)] [param: In] set; }

        /// <summary>
        ///	<para>
        ///		Tag property - integer usage is open for user.
        ///	</para>
        /// </summary>
        [DispId(304)]
        int Tag { [DispId(304)] get; [DispId(304)] [param: In] set; }

        /// <summary>
        /// <para>
        ///		Paints the layer. For internal use only.
        ///	</para>
        ///	<para>
        ///		Parameters taken from the viewer:
        ///		Layer.Viewer.ClientRectangle,
        ///		Layer.Viewer.Ref0 - reference point on a map,
        ///		Layer.Viewer.Ref1 - map units per pixel; N/S, E/W pairs for elliptic,
        /// </para>
        /// <para>
        ///		E/W pair for spherical projections,
        ///		Layer.Viewer.ShiftX, Layer.Viewer.ShiftY - pixel shift relative to ClientRectangle
        /// </para>
        /// </summary>
        [DispId(305)]
        void Paint();

        /// <summary>
        /// <para>
        ///		Draws layer on a separate canvas. For internal use only.
        ///	</para>
        ///	<para>
        ///		Parameters taken from the viewer:
        ///		1) Layer.Viewer.ClientRectangle,
        ///		2) Layer.Viewer.Ref0, Layer.Viewer.Ref1 - define transformation from
        ///		map into bitmap pixels,
        ///	</para>
        ///	<para>
        ///		Layer.Viewer.ShiftX, Layer.Viewer.ShiftY - pixel shift relative to ClientRectangle,
        /// </para>
        /// </summary>
        [DispId(306)]
        bool Draw();

        /// <summary>
        /// <para>
        ///		Draws editing points on a viewer. For internal use only.
        ///	</para>
        /// </summary>
        [DispId(307)]
        void DrawEditingPoints();

        /// <summary>
        /// <para>
        ///		Paints the labels. For internal use only.
        ///	</para>
        ///	<para>
        ///		Parameters taken from the viewer:
        ///		1) Layer.Viewer.ClientRectangle,
        ///		2) Layer.Viewer.Ref0, Layer.Viewer.Ref1 - define transformation from
        ///		map into bitmap pixels,
        ///	</para>
        ///	<para>
        ///		Layer.Viewer.ShiftX, Layer.Viewer.ShiftY - pixel shift relative to ClientRectangle,
        /// </para>
        /// </summary>
        [DispId(308)]
        void PaintLabel();

        /// <summary>
        /// <para>
        ///		Paints the chart. For internal use only.
        ///	</para>
        ///	<para>
        ///		Parameters taken from the viewer:
        ///		1) Layer.Viewer.ClientRectangle,
        ///		2) Layer.Viewer.Ref0, Layer.Viewer.Ref1 - define transformation from
        ///		map into bitmap pixels,
        ///	</para>
        ///	<para>
        ///		Layer.Viewer.ShiftX, Layer.Viewer.ShiftY - pixel shift relative to ClientRectangle,
        /// </para>
        /// </summary>
        [DispId(309)]
        void PaintChart();

        /// <summary>
        /// <para>
        ///		Draws labels on a separate canvas. For internal use only.
        ///	</para>
        ///	<para>
        ///		Parameters taken from the viewer:
        ///		1) Layer.Viewer.ClientRectangle,
        ///		2) Layer.Viewer.Ref0, Layer.Viewer.Ref1 - define transformation from
        ///		map into bitmap pixels,
        ///	</para>
        ///	<para>
        ///		Layer.Viewer.ShiftX, Layer.Viewer.ShiftY - pixel shift relative to ClientRectangle,
        /// </para>
        /// </summary>
        [DispId(310)]
        bool DrawLabel();

        /// <summary>
        /// <para>
        ///		Draws chart on a separate canvas. For internal use only.
        ///	</para>
        ///	<para>
        ///		Parameters taken from the viewer:
        ///		1) Layer.Viewer.ClientRectangle,
        ///		2) Layer.Viewer.Ref0, Layer.Viewer.Ref1 - define transformation from
        ///		map into bitmap pixels,
        ///	</para>
        ///	<para>
        ///		Layer.Viewer.ShiftX, Layer.Viewer.ShiftY - pixel shift relative to ClientRectangle,
        /// </para>
        /// </summary>
        [DispId(311)]
        bool DrawChart();

        /// <summary>
        ///	<para>
        ///		Revert all changes.
        ///	</para>
        /// </summary>
        [DispId(312)]
        void RevertAll();

        /// <summary>
        ///		Determinates whether the layer is locked.
        /// </summary>
        [DispId(313)]
        bool IsLocked { [DispId(313)] get; }

        /// <summary>
        ///		Timestamp of last layer change.
        /// </summary>
        [DispId(314)]
        DateTime Age { [DispId(314)] get; }

        /// <summary>
        ///		Layer sub-type.
        /// </summary>
        [DispId(315)]
        XGIS_LayerSubType SubType { [DispId(315)] get; }

        /// <summary>
        ///		Layer extent in layer system coordinate system.
        /// </summary>
        [DispId(318)]
        XGIS_Extent Extent { [DispId(318)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(318)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        ///		Layer extent in projected coordinate system.
        /// </summary>
        [DispId(319)]
        XGIS_Extent ProjectedExtent
        {
            // The accessor DispId must stay 319, equal to the property's DispId, so that
            // late-bound and early-bound callers reach the same member. Within a ComImport dual
            // interface, declaration order fixes the vtable layout. The getter has to stay ahead
            // of the setter, and this property has to stay between Extent and Units, or the slots
            // stop matching the native object. The result is marshalled as a COM interface
            // reference, so the caller gets an extent object rather than a copied value.
            [DispId(319)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            // The setter is in-only, so the extent is passed to the layer and nothing is written
            // back to the caller's variable. RecalcProjectedExtent also sets this value. When the
            // layer and the map share one coordinate system, it comes out equal to Extent, so a
            // value assigned here can later be replaced by that recalculation.
            [DispId(319)]
            [param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        ///		Cordinate system of the layer.
        /// </summary>
        [DispId(320)]
        XGIS_Units Units { [DispId(320)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        ///		Is layer active - visible or hidden.
        /// </summary>
        [DispId(321)]
        bool Active { [DispId(321)] get; [DispId(321)] [param: In] set; }

        /// <summary>
        ///		Collapse state of layer. For internal use only.
        /// </summary>
        [DispId(322)]
        bool Collapsed { [DispId(322)] get; [DispId(322)] [param: In] set; }

        /// <summary>
        ///		True if the layer works in direct access mode.
        /// </summary>
        [DispId(323)]
        bool DirectMode { [DispId(323)] get; }

        /// <summary>
        ///		Z Order of layer. Layer with higher ZOrder will be drawed over the
        ///		target with lower ZOrder.
        /// </summary>
        [DispId(324)]
        int ZOrder { [DispId(324)] get; [DispId(324)] [param: In] set; }

        /// <summary>
        ///		Set if layer shall use files parameters like projection and
        ///		coordinate system.
        /// </summary>
        [DispId(325)]
        bool UseFileParams { [DispId(325)] get; [DispId(325)] [param: In] set; }

        /// <summary>
        ///		Set if layer shall use file with caption, scale intervals and
        ///		default renderer properties.
        /// </summary>
        [DispId(326)]
        bool UseConfig { [DispId(326)] get; [DispId(326)] [param: In] set; }

        /// <summary>
        ///		Layer associated configuration file (if exist). For internal usage
        ///		only.
        /// </summary>
        [DispId(327)]
        string ConfigName { [DispId(327)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(327)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        ///		Determines if layer shall be painted incrementally.
        /// </summary>
        [DispId(328)]
        bool IncrementalPaint { [DispId(328)] get; [DispId(328)] [param: In] set; }

        /// <summary>
        ///		Determinates if layer image shall be cached.
        /// </summary>
        [DispId(329)]
        bool CachedPaint { [DispId(329)] get; [DispId(329)] [param: In] set; }

        /// <summary>
        ///	<para>
        ///		True to read and store all data (dormant) or read only required
        ///		data (just-in-time).
        ///	</para>
        /// </summary>
        [DispId(330)]
        XGIS_LayerDormantMode DormantMode { [DispId(330)] get; [DispId(330)] [param: In] set; }

        /// <summary>
        ///		Code page for Ansi data.
        /// </summary>
        [DispId(331)]
        int CodePage { [DispId(331)] get; [DispId(331)] [param: In] set; }

        /// <summary>
        ///		Code page for output Ansi data.
        /// </summary>
        [DispId(332)]
        int OutCodePage { [DispId(332)] get; [DispId(332)] [param: In] set; }

        /// <summary>
        ///		Character set of Ansi data.
        /// </summary>
        [DispId(333)]
        int CharSet { [DispId(333)] get; }

        /// <summary>
        ///		Moves the layer in the z-order list.
        /// </summary>
        /// <param name="_step">
        ///		The number of levels the layer is moved;
        ///	</param>
        [DispId(334)]
        void Move(
            [In]
            int _step
        );

        /// <summary>
        ///		Internal usage. Read layer configuration file if any.
        /// </summary>
        [DispId(335)]
        void ReadConfig();

        /// <summary>
        ///		Internal usage. Re-read of associated config file.
        /// </summary>
        [DispId(336)]
        void RereadConfig();

        /// <summary>
        ///		Internal usage. Write layer configuration file if any.
        /// </summary>
        [DispId(337)]
        void WriteConfig();

        /// <summary>
        ///		Saves all layer data, including configuration file.
        /// </summary>
        [DispId(338)]
        void SaveAll();

        /// <summary>
        ///		Saves layer data, excluding configuration file.
        /// </summary>
        [DispId(339)]
        void SaveData();

        /// <summary>
        ///		Returns true if the layer needs to be saved.
        /// </summary>
        [DispId(340)]
        bool MustSave();

        /// <summary>
        ///		Recalculates full extent of particular layer;
        ///	</summary>
        [DispId(341)]
        void RecalcExtent();

        /// <summary>
        ///	<para>
        ///		Recalculates full extent of particular layer in projected coordinate
        ///		system. For the
        ///	</para>
        ///	<para>
        ///		layer where coordinate system of both layer and map are the same,
        ///		ProjectedExtent will be the same as layer Extent.
        ///	</para>
        /// </summary>
        [DispId(342)]
        void RecalcProjectedExtent();

        /// <summary>
        /// <para>
        /// Lock layer. For internal use only.
        /// </para>
        ///	</summary>
        /// <category>Public methods</category>
        [DispId(343)]
        void Lock();

        /// <summary>
        /// <para>
        /// Unlock layer. For internal use only.
        /// </para>
        ///	</summary>
        /// <category>Public methods</category>
        [DispId(344)]
        void Unlock();

        /// <summary>
        /// <para>
        /// Transforms a point from the layer coordinate system to the map coordinate system.
        /// Vertical component (if any) is skipped.
        /// </para>
        ///	</summary>
        /// <category>Public methods</category>
        [DispId(345)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Project(
            [In, MarshalAs(UnmanagedType.Interface)]
            XGIS_Point _ptg
        );

        /// <summary>
        /// <para>
        /// Transforms a point from the layer coordinate system to the map coordinate system.
        /// </para>
        ///	</summary>
        /// <category>Public methods</category>
        [DispId(346)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Project3D(
            [In, MarshalAs(UnmanagedType.Interface)]
            XGIS_Point3D _ptg
        );

        /// <summary>
        /// <para>
        /// Transforms a point from the map coordinate system to the layer coordinate system.
        /// Vertical component (if any) is skipped.
        /// </para>
        ///	</summary>
        /// <category>Public methods</category>
        [DispId(347)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Unproject(
            [In, MarshalAs(UnmanagedType.Interface)]
            XGIS_Point _ptg
        );

        /// <summary>
        /// <para>
        /// Transforms a point from the map coordinate system to the layer coordinate system.
        /// </para>
        ///	</summary>
        /// <category>Public methods</category>
        [DispId(348)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D(
            [In, MarshalAs(UnmanagedType.Interface)]
            XGIS_Point3D _ptg
        );

        /// <summary>
        /// <para>
        /// Create layer instance only. No data fetch is made. For internal
        ///use only.
        /// </para>
        ///	</summary>
        /// <category>Public methods</category>
        [DispId(349)]
        void Alive();

        /// <summary>
        /// <para>
        /// Clear layer instance but keep its properties. For internal use only.
        /// </para>
        ///	</summary>
        /// <category>Public methods</category>
        [DispId(350)]
        void Dormant();

        /// <summary>
        /// <para>
        ///		Caption of the layer.
        /// </para>
        ///	</summary>
        [DispId(354)]
        string Caption { [DispId(354)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(354)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        ///		Determinates current layer transparency.
        /// </summary>
        [DispId(355)]
        int Transparency { [DispId(355)] get; [DispId(355)] [param: In] set; }

        /// <summary>
        /// <para>
        ///		Determinates layer brightness.
        /// </para>
        /// </summary>
        [DispId(356)]
        int Addition { [DispId(356)] get; [DispId(356)] [param: In] set; }

        /// <summary>
        /// <para>
        /// Open layer for data transfer.
        /// </para>
        ///	</summary>
        /// <category>Public methods</category>
        [DispId(357)]
        void Open();

        /// <summary>
        ///		Any attached text or description to the layer.
        /// </summary>
        [DispId(358)]
        string Comments { [DispId(358)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(358)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        ///		Layer meta info.
        /// </summary>
        [DispId(359)]
        string FileInfo { [DispId(359)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        ///		Show/hide of the layer in a Legend.
        /// </summary>
        [DispId(360)]
        bool HideFromLegend { [DispId(360)] get; [DispId(360)] [param: In] set; }

        /// <summary>
        ///		Is Layer opened.
        /// </summary>
        [DispId(361)]
        bool IsOpened { [DispId(361)] get; }

        /// <summary>
        ///		Attached reference to object.
        /// </summary>
        [DispId(362)]
        object TagReference { [DispId(362)] [return: MarshalAs(UnmanagedType.IUnknown)] get; [DispId(362)] [param: In, MarshalAs(UnmanagedType.IUnknown)] set; }

        /// <summary>
        ///	<para>
        ///		Vertical cordinate system of the layer.
        ///	</para>
        /// </summary>
        [DispId(363)]
        XGIS_Units VerticalUnits { [DispId(363)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        ///	<para>
        ///		True if layer symbology should be painted over the labels.
        ///	</para>
        /// </summary>
        [DispId(364)]
        bool LabelsOnTop { [DispId(364)] get; [DispId(364)] [param: In] set; }

        /// <summary>
        ///	<para>
        ///		Layer Z Order extended for internal operation purpose.
        ///	</para>
        /// </summary>
        [DispId(365)]
        int ZOrderEx { [DispId(365)] get; [DispId(365)] [param: In] set; }

        /// <summary>
        /// 	<para>
        ///		Moves the layer in the extended z-order list.
        ///	</para>
        /// </summary>
        /// <param name="_step">
        ///		The number of levels the layer is moved;
        /// </param>
        [DispId(366)]
        void MoveEx(
            [In]
            int _step
        );
        /// <summary>
        /// 	<para>Bit Width of associated image.</para>
        /// </summary>
        [DispId(401)]
        int BitWidth { [DispId(401)] get; }

        /// <summary>
        /// 	<para>Bit Height of associated image.</para>
        /// </summary>
        [DispId(402)]
        int BitHeight { [DispId(402)] get; }

        /// <summary>
        /// 	<para>Number of columns of associated image.</para>
        /// </summary>
        [DispId(403)]
        int CellWidth { [DispId(403)] get; }

        /// <summary>
        /// 	<para>Number of rows of associated image.</para>
        /// </summary>
        [DispId(404)]
        int CellHeight { [DispId(404)] get; }

        /// <summary>
        /// 	<para>Number of pages of image.</para>
        /// </summary>
        [DispId(405)]
        int PagesCount { [DispId(405)] get; }

        /// <summary>
        /// 	<para>
        ///		Number of current page (starting from 0) to retrieve value from. 
        ///	</para>
        /// </summary>
        [DispId(406)]
        int CurrentPage { [DispId(406)] get; [DispId(406)] [param: In] set; }

        /// <summary>
        /// 	<para>
        ///		Returns value and color for given point.
        ///	</para>
        /// </summary>
        /// <param name="_ptg">
        ///		Point in 2D coordinates;
        ///	</param>
        /// <param name="_rgbMapped">
        ///		Color for the point;
        ///	</param>
        /// <param name="_nativesVals">
        ///		Value for the point;
        ///	</param>
        /// <param name="_transparency">
        ///		Transparency for the point. For internal use only.
        ///	</param>
        [DispId(407)]
        bool Locate(
            [In, MarshalAs(UnmanagedType.Interface)]
            XGIS_Point _ptg,
            [In, Out, MarshalAs(UnmanagedType.Interface)]
            ref XRGBTriple _rgbMapped,
            [In, Out, MarshalAs(UnmanagedType.Struct)]
            ref object _nativesVals,
            [In, Out]
            ref bool _transparency
        );

        /// <summary>
        /// <para>
        /// <c>*.tab</c> file path of the geo layer (ASCII file)
        ///  </para>
        /// </summary>
        [DispId(408)]
        string PathTab { [DispId(408)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(408)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// <para>
        /// Minimal height of surface (used for Hillshade and Z-positioning)
        ///  </para>
        /// </summary>
        /// <category>Properties</category>
        [DispId(409)]
        double MinHeight { [DispId(409)] get; [DispId(409)] [param: In] set; }

        /// <summary>
        /// <para>
        /// Maximal height of surface (used for Hillshade and Z-positioning)
        /// </para>
        /// </summary>
        /// <category>Properties</category>
        [DispId(410)]
        double MaxHeight { [DispId(410)] get; [DispId(410)] [param: In] set; }

        /// <summary>
        /// <para>
        /// True if the image is grid type/single band.
        /// </para>
        /// </summary>
        /// <category>Properties</category>
        [DispId(411)]
        bool IsGridImage { [DispId(411)] get; [DispId(411)] [param: In] set; }

        /// <summary>
        /// 	<para>Count pixels within an extent. Used internally for
        ///		computations of statistics.</para>
        /// </summary>
        [DispId(412)]
        double CountPixels(
            [In, Out, MarshalAs(UnmanagedType.Struct)]
            ref object _ntvsValsStart,
            [In, Out, MarshalAs(UnmanagedType.Struct)]
            ref object _ntvsValsStop,
            [In, MarshalAs(UnmanagedType.Interface)]
            XGIS_Extent _extent,
            [In]
            double _zoom = 0
        );

        /// <summary>
        /// 	<para>Internal method to get grid values for provided extent.</para>
        /// </summary>
        /// <param name="_extent">
        ///		Extent to retrieve image from;
        ///	</param>
        /// <param name="_grid">
        ///		Grid values to be used;
        ///	</param>
        [DispId(413)]
        bool GetGrid(
            [In, MarshalAs(UnmanagedType.Interface)]
            XGIS_Extent _extent,
            [In, MarshalAs(UnmanagedType.Interface)]
            XGIS_GridArray _grid
        );

        /// <summary>
        /// 	<para>Internal method to retrieve image for provided extent</para>
        /// </summary>
        /// <param name="_extent">
        ///		Extent to retrieve image from;
        ///	</param>
        /// <param name="_bmp">
        ///		Output image;
        ///	</param>
        [DispId(414)]
        bool GetBitmap(
            [In, MarshalAs(UnmanagedType.Interface)]
            XGIS_Extent _extent,
            [In, Out, MarshalAs(UnmanagedType.Interface)]
            ref stdole.StdPicture _bmp
		);

        /// <summary>
        /// 	<para>
        ///		Imports data from another layer into this layer.
        ///	</para>
        ///  	<para>Extent determines which portion of data is imported. Width and Height
        ///		allows to decimate data.</para>
        /// </summary>
        /// <param name="_layer">
        ///		Layer to import;
        ///	</param>
        /// <param name="_extent">
        ///		Layer extent;
        ///	</param>
        /// <param name="_width">
        ///		Width of the grid. If 0 - the current width is used.
        ///	</param>
        /// <param name="_height">
        ///		Height of the grid. If 0 - the current height is used;
        ///	</param>
        [DispId(415)]
        void ImportLayer(
            [In, MarshalAs(UnmanagedType.Interface)]
            IXGIS_LayerPixel _layer,
            [In, MarshalAs(UnmanagedType.Interface)]
            XGIS_Extent _extent,
            [In]
            int _width  = 0,
            [In]
            int _height  = 0
        );

        /// <summary>
        ///		Number of bands in a grid-image.
        /// </summary>
        /// <category>Public properties</category>
        [DispId(290)]
        int BandsCount { [DispId(290)] get; }

        /// <summary>
        /// 	<para>NO_Data value.</para>
        /// </summary>
        [DispId(291)]
        float NoDataValue { [DispId(291)] get; [DispId(291)] [param: In] set; }

        /// <summary>
        ///	<para>
        ///		Internal info for grid-image true if LorlaRel DK native.
        ///	</para>
        /// </summary>
        [DispId(292)]
        bool IsNativeGridImage { [DispId(292)] get; }

        /// <summary>
        /// 	<para>Band used as a single grid.</para>
        /// </summary>
        [DispId(293)]
        int GridBand { [DispId(293)] get; [DispId(293)] [param: In] set; }

        /// <summary>
        /// 	<para>Band used as a Red color</para>
        /// </summary>
        [DispId(294)]
        int RedBand { [DispId(294)] get; [DispId(294)] [param: In] set; }

        /// <summary>
        /// 	<para>Band used as a Green color.</para>
        /// </summary>
        [DispId(295)]
        int GreenBand { [DispId(295)] get; [DispId(295)] [param: In] set; }

        /// <summary>
        /// 	<para>Band used as a Blue color.</para>
        /// </summary>
        [DispId(296)]
        int BlueBand { [DispId(296)] get; [DispId(296)] [param: In] set; }

        /// <summary>
        /// 	<para>
        ///		Exports layer data into another layer.
        ///	</para>
        ///  	<para>Extent determines which portion of data is exported. Width and Height
        ///		allows to decimate data.</para>
        /// </summary>
        /// <param name="_layer">
        ///		Destination layer;
        ///	</param>
        /// <param name="_extent">
        ///		Extent to export;
        ///	</param>
        /// <param name="_width">
        ///		Width of the grid. If 0 - the current width is used.
        ///	</param>
        /// <param name="_height">
        ///		Height of the grid. If 0 - the current height is used;
        ///	</param>
        [DispId(297)]
        void ExportLayer(
            [In, MarshalAs(UnmanagedType.Interface)]
            IXGIS_LayerPixel _layer,
            [In, MarshalAs(UnmanagedType.Interface)]
            XGIS_Extent _extent,
            [In]
            int _width  = 0,
            [In]
            int _height  = 0
        );
    }
}
