namespace EvvaVik
{

  /// <summary>
  /// Because this is a ComImport interface marked dual, the declaration order of members sets the
  /// vtable slot each method uses. The order must match the type library exactly. Inserting,
  /// removing or reordering members shifts every later slot, and early-bound calls then land on the
  /// wrong method. The Guid must stay identical to the registered interface ID, or the cast from
  /// the runtime callable wrapper fails with an InvalidCastException.
  /// </summary>
  [System.Runtime.InteropServices.ComImport]
  [System.Runtime.InteropServices.Guid("48459B65-7435-4bdd-8373-4052FB3AA1AC")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
  public interface IXGIS_LayerDLG : EvvaVik.IXBaseObject
  {
    #region DelphiObj
    /// <summary>
    ///   Id proper.
    /// </summary>
    /// <value>
    ///   Delphi IXGIS_Layer instance.
    /// </value>
    [System.Runtime.InteropServices.DispId(100000301)]
    int DelphiObj
    {
        // This getter is hidden from type-library browsers but remains callable. Its int value is
        // an object handle from the component side, so treat it as opaque. Never do arithmetic on
        // it or persist it across sessions.
        [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.InteropServices.DispId(100000301)] get;
    }
    #endregion
    #region AttachDelphiObj
    /// <summary>
    ///   Attaches a Delphi object instance.
    /// </summary>
    /// <param name="_obj">
    ///   Delphi object instance.
    /// </param>
    /// <param name="_own">
    ///   If the attached instance is owned.
    /// </param>
    [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
    [System.Runtime.InteropServices.DispId(100000302)]
    void AttachDelphiObj([System.Runtime.InteropServices.In] int _obj, 
                         [System.Runtime.InteropServices.In] bool _own
                         );
    #endregion
    #region Path
    /// <summary>
    ///   Path in form of 'CS:\path\name.ext' with file name and extension
    ///   which should be created when saving changes. If ThreePart value is
    ///   set then name and ext properties will extract the name of the layer.
    ///
    ///   ThreePart - path as CS:\path\name.ext
    /// </summary>
    /// <value>
    ///   Path to layer file.
    /// </value>
    string Path
    {
        // The get and put accessors share DispId 301. That makes them the propget/propput pair of
        // one COM property. Late-bound callers resolve Path by this number, so changing it on
        // either accessor splits the property in two.
        [System.Runtime.InteropServices.DispId(301)] get;
        // Set this accessor together with the getter. It must keep the same DispId as the get, or
        // IDispatch callers writing Path reach a different member than they read.
        [System.Runtime.InteropServices.DispId(301)] set;
    }
    #endregion
    #region Name
    /// <summary>
    ///   File name extracted from Path.
    /// </summary>
    /// <value>
    ///   File name extracted from Path.
    /// </value>
    string Name
    {
        // Name shares DispId 302 for get and put. Keep both accessors on the same number so
        // late-bound reads and writes address one property.
        [System.Runtime.InteropServices.DispId(302)] get;
        // This is the put half of DispId 302. It must match the getter above.
        [System.Runtime.InteropServices.DispId(302)] set;
    }
    #endregion
    #region StoreParamsInProject
    /// <summary>
    ///   Retrieve source from the project file.
    /// </summary>
    /// <value>
    ///   Retrieve source from the project file.
    /// </value>
    bool StoreParamsInProject
    {
        // StoreParamsInProject uses one DispId, 303, for both accessors. That is what makes it a
        // single read/write COM property.
        [System.Runtime.InteropServices.DispId(303)] get;
        // This is the put half of DispId 303. Change it only together with the getter.
        [System.Runtime.InteropServices.DispId(303)] set;
    }
    #endregion
    #region Tag
    /// <summary>
    ///   User defined numeric property.
    /// </summary>
    /// <value>User defined numeric property.</value>
    int Tag
    {
        // Tag is a plain int stored by the component. Both accessors share DispId 304.
        [System.Runtime.InteropServices.DispId(304)] get;
        // This is the put half of DispId 304. It must stay paired with the getter.
        [System.Runtime.InteropServices.DispId(304)] set;
    }
    #endregion
    #region Paint
    /// <summary>
    ///   Directly triggers assigned viewer Refresh.
    /// </summary>
    [System.Runtime.InteropServices.DispId(305)]
    void Paint  (
                                );
    #endregion
    #region Draw
    /// <summary>
    ///   Draw layer shapes using assigned viewer Graphics.
    /// </summary>
    [System.Runtime.InteropServices.DispId(306)]
    bool Draw  (
                                );
    #endregion
    #region DrawEditingPoints
    /// <summary>
    ///   Draw shape custom points using assigned viewer Graphics.
    /// </summary>
    [System.Runtime.InteropServices.DispId(307)]
    void DrawEditingPoints  (
                                    );
    #endregion
    #region PaintLabel
    /// <summary>
    ///   Directly triggers assigned viewer RefreshLabels.
    /// </summary>
    [System.Runtime.InteropServices.DispId(308)]
    void PaintLabel  (
                                );
    #endregion
    #region PaintChart
    /// <summary>
    ///   Directly triggers assigned viewer chart redraw.
    /// </summary>
    [System.Runtime.InteropServices.DispId(309)]
    void PaintChart  (
                                );
    #endregion
    #region DrawLabel
    /// <summary>
    ///   Draw labels using assigned viewer Graphics.
    /// </summary>
    [System.Runtime.InteropServices.DispId(310)]
    bool DrawLabel  (
                                );
    #endregion
    #region DrawChart
    /// <summary>
    ///   Draw underground views using assigned viewer Graphics.
    /// </summary>
    [System.Runtime.InteropServices.DispId(311)]
    bool DrawChart  (
                                );
    #endregion
    #region RevertAll
    /// <summary>
    ///   Cancel all changes, made to all shapes and the selection list cache is cleared.
    /// </summary>
    [System.Runtime.InteropServices.DispId(312)]
    void RevertAll  (
                                );
    #endregion
    #region IsLocked
    /// <summary>
    ///   True if layer is locked.
    /// </summary>
    /// <value>True if layer is locked.</value>
    bool IsLocked
    {
        // IsLocked is read-only, so only a get exists. Its state is changed through Lock and
        // Unlock, which keep their own DispIds.
        [System.Runtime.InteropServices.DispId(313)] get;
    }
    #endregion
    #region Age
    /// <summary>
    ///   Last modified date of the layer files.
    /// </summary>
    /// <value>
    ///   Last modified date of the layer files.
    /// </value>
    System.DateTime Age
    {
        // The COM DATE returned here arrives as System.DateTime through default interop
        // marshaling. It is read-only.
        [System.Runtime.InteropServices.DispId(314)] get;
    }
    #endregion
    #region SubType
    /// <summary>
    ///   Type of the layer.
    /// </summary>
    /// <value>Type of the layer.</value>
    EvvaVik.XGIS_LayerSubType SubType
    {
        // SubType is read-only. The enum is marshaled as its underlying integer, so its values
        // must match the component's numbering.
        [System.Runtime.InteropServices.DispId(315)] get;
    }
    #endregion
    #region Extent
    /// <summary>
    ///   Current layer extent.
    /// </summary>
    /// <value>Current layer extent.</value>
    EvvaVik.XGIS_Extent Extent
    {
        // The return is marshaled as a COM interface pointer, not a variant. Callers therefore
        // receive an object wrapping the component's extent rather than a copied value.
        [System.Runtime.InteropServices.DispId(318)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] get;
        // The setter carries no MarshalAs, unlike the getter. Both still share DispId 318, so they
        // form one property for IDispatch callers.
        [System.Runtime.InteropServices.DispId(318)] set;
    }
    #endregion

    #region ProjectedExtent
    /// <summary>
    ///   Layer extent in Viewer CS converted to Extent CS.
    /// </summary>
    /// <value>Layer extent in Viewer CS converted to Extent CS.</value>
    EvvaVik.XGIS_Extent ProjectedExtent
    {
        // ProjectedExtent is returned as a COM interface pointer, the same way Extent is. It
        // shares DispId 319 with its setter.
        [System.Runtime.InteropServices.DispId(319)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] get;
        // This is the put half of DispId 319. Keep it paired with the getter.
        [System.Runtime.InteropServices.DispId(319)] set;
    }
    #endregion
    #region Units
    /// <summary>
    ///   Coordinate system units of the layer.
    /// </summary>
    /// <value>
    ///   Coordinate system units of the layer.
    /// </value>
    EvvaVik.XGIS_Units Units
    {
        // Units is read-only and comes back as an interface pointer under DispId 320.
        [System.Runtime.InteropServices.DispId(320)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] get;
    }
    #endregion
    #region Active
    /// <summary>
    ///   Active layer is shown on the map (if not dormant).
    /// </summary>
    /// <value>
    ///   Controls layer visibility.
    /// </value>
    bool Active
    {
        // Active shares DispId 321 for get and put.
        [System.Runtime.InteropServices.DispId(321)] get;
        // This is the put half of DispId 321. It must match the getter.
        [System.Runtime.InteropServices.DispId(321)] set;
    }
    #endregion
    #region Collapsed
    /// <summary>
    ///   Inform that layer is collapsed in Legend.
    /// </summary>
    /// <value>
    ///   Inform that layer is collapsed in Legend.
    /// </value>
    bool Collapsed
    {
        // Collapsed uses DispId 322 for both accessors.
        [System.Runtime.InteropServices.DispId(322)] get;
        // This is the put half of DispId 322.
        [System.Runtime.InteropServices.DispId(322)] set;
    }
    #endregion
    #region DirectMode
    /// <summary>
    ///   When true, no advaced features will be supported, but the
    ///   memory usage will be much lower.
    /// </summary>
    /// <value>
    ///   When true, no advaced features will be supported, but the memory
    ///   usage will be much lower.
    /// </value>
    bool DirectMode
    {
        // DirectMode exposes only a getter, so it cannot be switched through this interface.
        [System.Runtime.InteropServices.DispId(323)] get;
    }
    #endregion
    #region ZOrder
    /// <summary>
    ///   Defines order of layers on the map in viewer. Layers with
    ///   greater values are drawn on the top of the layers having lower values.
    /// </summary>
    /// <value>
    ///   Defines the layer Z order.
    /// </value>
    int ZOrder
    {
        // ZOrder shares DispId 324 for get and put. ZOrderEx is a separate property with its own
        // number.
        [System.Runtime.InteropServices.DispId(324)] get;
        // This is the put half of DispId 324.
        [System.Runtime.InteropServices.DispId(324)] set;
    }
    #endregion
    #region UseFileParams
    /// <summary>
    ///   If true writing params to layer takes place.
    /// </summary>
    bool UseFileParams
    {
        // UseFileParams uses DispId 325 for both accessors.
        [System.Runtime.InteropServices.DispId(325)] get;
        // This is the put half of DispId 325.
        [System.Runtime.InteropServices.DispId(325)] set;
    }
    #endregion
    #region UseConfig
    /// <summary>
    ///   If config file should be supported.
    /// </summary>
    /// <value>
    ///   If config file should be supported.
    /// </value>
    bool UseConfig
    {
        // UseConfig shares DispId 326 with its setter.
        [System.Runtime.InteropServices.DispId(326)] get;
        // This is the put half of DispId 326.
        [System.Runtime.InteropServices.DispId(326)] set;
    }
    #endregion
    #region ConfigName
    /// <summary>
    ///   Full path to config file.
    /// </summary>
    /// <value>
    ///   Full path to config file.
    /// </value>
    string ConfigName
    {
        // ConfigName shares DispId 327 for get and put.
        [System.Runtime.InteropServices.DispId(327)] get;
        // This is the put half of DispId 327.
        [System.Runtime.InteropServices.DispId(327)] set;
    }
    #endregion
    #region IncrementalPaint
    /// <summary>
    ///   Support for incremental drawing.
    /// </summary>
    /// <value>
    ///   Support for incremental drawing.
    /// </value>
    bool IncrementalPaint
    {
        // IncrementalPaint uses DispId 328 for both accessors.
        [System.Runtime.InteropServices.DispId(328)] get;
        // This is the put half of DispId 328.
        [System.Runtime.InteropServices.DispId(328)] set;
    }
    #endregion
    #region CachedPaint
    /// <summary>
    ///   Support for drawing from memory chache.
    /// </summary>
    /// <value>
    ///   Support for drawing from memory chache.
    /// </value>
    bool CachedPaint
    {
        // CachedPaint uses DispId 329 for both accessors.
        [System.Runtime.InteropServices.DispId(329)] get;
        // This is the put half of DispId 329.
        [System.Runtime.InteropServices.DispId(329)] set;
    }
    #endregion
    #region DormantMode
    /// <summary>
    ///   Controls how dormant mode will be handled.
    /// </summary>
    EvvaVik.XGIS_LayerDormantMode DormantMode
    {
        // The DormantMode enum crosses COM as an integer. Its member values must match the
        // component's numbering, and both accessors share DispId 330.
        [System.Runtime.InteropServices.DispId(330)] get;
        // This is the put half of DispId 330.
        [System.Runtime.InteropServices.DispId(330)] set;
    }
    #endregion
    #region CodePage
    /// <summary>
    ///   Codepage for the attribute strings.
    /// </summary>
    int CodePage
    {
        // CodePage is a plain int under DispId 330+1. Get and put share it.
        [System.Runtime.InteropServices.DispId(331)] get;
        // This is the put half of DispId 331.
        [System.Runtime.InteropServices.DispId(331)] set;
    }
    #endregion
    #region OutCodePage
    /// <summary>
    ///   Codepage into which attributes will be recoded.
    /// </summary>
    int OutCodePage
    {
        // OutCodePage shares DispId 332 for both accessors.
        [System.Runtime.InteropServices.DispId(332)] get;
        // This is the put half of DispId 332.
        [System.Runtime.InteropServices.DispId(332)] set;
    }
    #endregion
    #region CharSet
    /// <summary>
    ///   Current layer's charset.
    ///
    ///   Is related to the CodePage attribute.
    /// </summary>
    int CharSet
    {
        // CharSet is read-only. It exposes no setter of its own.
        [System.Runtime.InteropServices.DispId(333)] get;
    }
    #endregion
    #region Move
    /// <summary>
    ///   Move one object to the next or previous position.
    /// </summary>
    /// <param name="_step">
    ///   -1 - previous; 1 - next.
    /// </param>
    [System.Runtime.InteropServices.DispId(334)]
    void Move([System.Runtime.InteropServices.In] int _step);
    #endregion
    #region ReadConfig
    /// <summary>
    ///   Reads a config file.
    /// </summary>
    [System.Runtime.InteropServices.DispId(335)]
    void ReadConfig  (
                                );
    #endregion
    #region RereadConfig
    /// <summary>
    ///   Rereads a config file.
    /// </summary>
    [System.Runtime.InteropServices.DispId(336)]
    void RereadConfig  (
                                );
    #endregion
    #region WriteConfig
    /// <summary>
    ///   Writes a config file.
    /// </summary>
    [System.Runtime.InteropServices.DispId(337)]
    void WriteConfig  (
                                );
    #endregion
    #region SaveAll
    /// <summary>
    ///   Save all object properties into file.
    /// </summary>
    [System.Runtime.InteropServices.DispId(338)]
    void SaveAll  (
                                );
    #endregion
    #region SaveData
    /// <summary>
    ///   Save object values into file.
    /// </summary>
    [System.Runtime.InteropServices.DispId(339)]
    void SaveData  (
                                );
    #endregion
    #region MustSave
    /// <summary>
    ///   if object was modified and should be saved.
    /// </summary>
    [System.Runtime.InteropServices.DispId(340)]
    bool MustSave  (
                                );
    #endregion
    #region RecalcExtent
    /// <summary>
    ///   Recalculates extent for the whole layer.
    /// </summary>
    [System.Runtime.InteropServices.DispId(341)]
    void RecalcExtent  (
                                );
    #endregion
    #region RecalcProjectedExtent
    /// <summary>
    ///   Recalculates projected extent for the whole layer.
    /// </summary>
    [System.Runtime.InteropServices.DispId(342)]
    void RecalcProjectedExtent  (
                                      );
    #endregion
    #region Lock
    /// <summary>
    ///   Locks layer not communicating with assigned viewers.
    /// </summary>
    [System.Runtime.InteropServices.DispId(343)]
    void Lock  (
                                );
    #endregion
    #region Unlock
    /// <summary>
    ///   Unlocks layer and enables assigned viewers refresh.
    /// </summary>
    [System.Runtime.InteropServices.DispId(344)]
    void Unlock  (
                                );
    #endregion
    #region Project
    /// <summary>
    ///   Converts a physical coordinate (in a viewer units) to the map
    ///   coordinate (layer extent units).
    /// </summary>
    /// <param name="_ptg">
    ///   Point in viewer units CS.
    /// </param>
    /// <returns>
    ///   Converted coordinate.
    /// </returns>
    [System.Runtime.InteropServices.DispId(345)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.XGIS_Point Project([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);
    #endregion
    #region Project3D
    /// <summary>
    ///   Same as Project but for 3D instance.
    /// </summary>
    /// <param name="_ptg">
    ///   Point in viewer units CS.
    /// </param>
    /// <returns>
    ///   Converted coordinate.
    /// </returns>
    [System.Runtime.InteropServices.DispId(346)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.XGIS_Point3D Project3D([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);
    #endregion
    #region Unproject
    /// <summary>
    ///   Converts a map coordinate (layer extent units) to the physical
    ///   coordinate (in a viewer units).
    /// </summary>
    /// <param name="_ptg">
    ///   Point in layer extent CS.
    /// </param>
    /// <returns>
    ///   Converted coordinate.
    /// </returns>
    [System.Runtime.InteropServices.DispId(347)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.XGIS_Point Unproject([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);
    #endregion
    #region Unproject3D
    /// <summary>
    ///   Same as Unproject but for 3D instance.
    /// </summary>
    /// <param name="_ptg">
    ///   Point in layer extent CS.
    /// </param>
    /// <returns>
    ///   Converted coordinate.
    /// </returns>
    [System.Runtime.InteropServices.DispId(348)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.XGIS_Point3D Unproject3D([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);
    #endregion
    #region Alive
    /// <summary>
    ///   Activates layer (places into live state).
    /// </summary>
    [System.Runtime.InteropServices.DispId(349)]
    void Alive  (
                                );
    #endregion
    #region Dormant
    /// <summary>
    ///   Deactivates layer (places into non-live state).
    /// </summary>
    [System.Runtime.InteropServices.DispId(350)]
    void Dormant  (
                                );
    #endregion
    #region Caption
    /// <summary>
    ///   Layer's title.
    /// </summary>
    string Caption
    {
        // Caption shares DispId 354 for get and put.
        [System.Runtime.InteropServices.DispId(354)] get;
        // This is the put half of DispId 354.
        [System.Runtime.InteropServices.DispId(354)] set;
    }
    #endregion

    #region Transparency
    /// <summary>
    ///   Transparency of the whole layer.
    /// </summary>
    int Transparency
    {
        // Transparency is an int under DispId 355. Both accessors use it.
        [System.Runtime.InteropServices.DispId(355)] get;
        // This is the put half of DispId 355.
        [System.Runtime.InteropServices.DispId(355)] set;
    }
    #endregion
    #region Addition
    /// <summary>
    ///   Unspecified integer value.
    /// </summary>
    int Addition
    {
        // Addition shares DispId 356 for both accessors.
        [System.Runtime.InteropServices.DispId(356)] get;
        // This is the put half of DispId 356.
        [System.Runtime.InteropServices.DispId(356)] set;
    }
    #endregion
    #region Open
    /// <summary>
    ///   Should be called every time important parameters related to layer
    ///   properties setting are set (Params, PixelSize, Origin etc.).
    /// </summary>
    [System.Runtime.InteropServices.DispId(357)]
    void Open  (
                                );
    #endregion

    #region Comments
    /// <summary>
    ///   User comments.
    /// </summary>
    string Comments
    {
        // Comments uses DispId 358 for get and put.
        [System.Runtime.InteropServices.DispId(358)] get;
        // This is the put half of DispId 358.
        [System.Runtime.InteropServices.DispId(358)] set;
    }
    #endregion
    #region FileInfo
    /// <summary>
    ///   Information about current layer.
    /// </summary>
    string FileInfo
    {
        // FileInfo is read-only under DispId 359.
        [System.Runtime.InteropServices.DispId(359)] get;
    }
    #endregion
    #region HideFromLegend
    /// <summary>
    ///   If layer should be visible in legend.
    /// </summary>
    bool HideFromLegend
    {
        // HideFromLegend shares DispId 360 for both accessors.
        [System.Runtime.InteropServices.DispId(360)] get;
        // This is the put half of DispId 360.
        [System.Runtime.InteropServices.DispId(360)] set;
    }
    #endregion
    #region IsOpened
    /// <summary>
    ///   False if there was a problem while opening the layer.
    /// </summary>
    /// <value>
    ///   False if there was a problem while opening the layer.
    /// </value>
    bool IsOpened
    {
        // IsOpened is read-only. It can only be read to check whether opening succeeded.
        [System.Runtime.InteropServices.DispId(361)] get;
    }
    #endregion
    #region TagReference
    /// <summary>
    ///   User defined object reference property.
    /// </summary>
    /// <value>User defined object reference property.</value>
    [System.Runtime.InteropServices.DispId(362)]
    object TagReference
    {
        // The value is marshaled as a raw IUnknown rather than IDispatch or VARIANT. Any COM
        // object can therefore be stored, but plain .NET values such as strings or boxed numbers
        // are not marshaled as variants here. Pass an object that can be exposed as IUnknown.
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
        [System.Runtime.InteropServices.DispId(362)]
        get;
        // The setter must use the same IUnknown marshaling as the getter. Otherwise a stored
        // reference comes back with a different interface identity.
        [System.Runtime.InteropServices.DispId(362)]
        [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
        set;
    }
    #endregion
    #region VerticalUnits
    /// <summary>
    ///   Vertical units of current layer.
    /// </summary>
    /// <value>Vertical units of current layer.</value>
    EvvaVik.XGIS_Units VerticalUnits
    {
        // VerticalUnits is read-only and returned as an interface pointer.
        [System.Runtime.InteropServices.DispId(363)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] get;
    }
    #endregion
    #region LabelsOnTop
    /// <summary>
    ///   If true, labels on the layer will be drawn on the top
    ///   of the layers on the map.
    /// </summary>
    bool LabelsOnTop
    {
        // LabelsOnTop shares DispId 364 for get and put.
        [System.Runtime.InteropServices.DispId(364)] get;
        // This is the put half of DispId 364.
        [System.Runtime.InteropServices.DispId(364)] set;
    }
    #endregion
    #region ZOrderEx
    /// <summary>
    ///   Defines order of layers on the map in viewer. Layers with
    ///   greater values are drawn on the top of the layers having lower values.
    ///
    ///   Same as ZOrder, but returns extended information on layer order.
    /// </summary>
    /// <value>
    ///   Defines the layer Z order.
    /// </value>
    int ZOrderEx
    {
        // ZOrderEx is a separate COM property from ZOrder, under DispId 365. Writing one goes
        // through a different member than the other.
        [System.Runtime.InteropServices.DispId(365)] get;
        // This is the put half of DispId 365.
        [System.Runtime.InteropServices.DispId(365)] set;
    }
    #endregion
    #region MoveEx
    /// <summary>
    ///   Move one object to the next or previous position.
    ///   The object order is processed in 4 passes: 1 - MoveToBottom; 2 - SendToBack; 3 - BringToFront; 4 - MoveToTop;
    /// </summary>
    /// <param name="_step">
    ///   -1 - previous; 1 - next.
    /// </param>
    [System.Runtime.InteropServices.DispId(366)]
    void MoveEx([System.Runtime.InteropServices.In] int _step);
    #endregion
    #region Scope
    /// <summary>
    ///   Binary expression of visible shapes.
    ///   Scope should be in form subset operator value[ logic operator...].
    ///
    ///   You can use operators:
    ///   For numbers +, -, *, /, &lt;, &gt;, =, &lt;&gt; and logical AND and OR.
    ///   For strings =, &lt;, &gt;, &lt;&gt;, &lt;=, &gt;=, &lt;&lt;, &gt;&gt;, ^ and EXISTS.
    ///
    ///   '&lt;&lt;' means likeliness, where right must be a part of left.
    ///   '&gt;&gt;' similar but inverted logic.
    ///   '^' starting with string.
    ///   '&amp;' reserved for future use.
    ///
    ///   Right and left operands could be any value depending on functions
    ///   that may be used.
    /// </summary>
    /// <value>
    ///   Binary expression of visible shapes.
    /// </value>
    string Scope
    {
        // Scope jumps to DispId 401. Dispatch numbers need not be contiguous, but each must match
        // the type library. Get and put share 401.
        [System.Runtime.InteropServices.DispId(401)] get;
        // This is the put half of DispId 401.
        [System.Runtime.InteropServices.DispId(401)] set;
    }
    #endregion

    #region PathRTree
    /// <summary>
    ///   Path to RTree file.
    /// </summary>
    /// <value>Path to RTree file.</value>
    string PathRTree
    {
        // PathRTree is read-only under DispId 402.
        [System.Runtime.InteropServices.DispId(402)] get;
    }
    #endregion

    #region Items
    /// <summary>
    ///   Thread safe list of layer items.
    /// </summary>
    /// <value>
    ///   Returns a list of layer items.
    /// </value>
    EvvaVik.XList Items
    {
        // Items is read-only. The list comes back as an interface pointer, so the caller gets the
        // component's list object and not a snapshot.
        [System.Runtime.InteropServices.DispId(403)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] get;
    }
    #endregion
    #region Fields
    /// <summary>
    ///   Thread safe list of layer modified fields.
    /// </summary>
    /// <value>
    ///   Returns a list of layer fields.
    /// </value>
    EvvaVik.XList Fields
    {
        // Fields is returned the same way as Items: a read-only interface pointer to the
        // component's list.
        [System.Runtime.InteropServices.DispId(404)] [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] get;
    }
    #endregion
    #region UseRTree
    /// <summary>
    ///   If RTree usage for the layer should be enforced.
    /// </summary>
    bool UseRTree
    {
        // UseRTree shares DispId 405 for both accessors.
        [System.Runtime.InteropServices.DispId(405)] get;
        // This is the put half of DispId 405.
        [System.Runtime.InteropServices.DispId(405)] set;
    }
    #endregion
    #region SupportedShapes
    /// <summary>
    ///   List of type of shapes supported by the layer.
    /// </summary>
    /// <value>
    ///   List of type of shapes supported by the layer.
    /// </value>
    [System.Runtime.InteropServices.ComAliasName("EvvaVik.XGIS_ShapeSet")]
    [System.Runtime.InteropServices.DispId(406)]
    EvvaVik.XGIS_ShapeSet SupportedShapes
    {
        // The ComAliasName keeps the type-library alias visible to tools that read metadata. It
        // does not change how the value is marshaled.
        [return: System.Runtime.InteropServices.ComAliasName("EvvaVik.XGIS_ShapeSet")]
        [System.Runtime.InteropServices.DispId(406)]
        get;
    }
    #endregion
    #region DefaultShapeType
    /// <summary>
    ///   Read internal cached default shape. If the shape is not cached
    ///   read the first shape.
    /// </summary>
    /// <value>
    ///   Internal cached default shape.
    /// </value>
    EvvaVik.XGIS_ShapeType DefaultShapeType
    {
        // DefaultShapeType shares DispId 407 for get and put.
        [System.Runtime.InteropServices.DispId(407)] get;
        // This is the put half of DispId 407.
        [System.Runtime.InteropServices.DispId(407)] set;
    }
    #endregion
    #region JoinADO
    /// <summary>
    ///   ADODB.Recordset used as a source for table record joining.
    /// </summary>
    ADODB.Recordset JoinADO
    {
        // The ADODB Recordset crosses as a COM interface pointer. The layer holds a reference to
        // the caller's recordset object rather than a copy.
        [System.Runtime.InteropServices.DispId(408)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        get;
        // The setter takes the Recordset by reference as an interface. It must keep the same
        // DispId as the getter so late-bound assignment reaches JoinADO.
        [System.Runtime.InteropServices.DispId(408)]
        [param: System.Runtime.InteropServices.In]
        [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        set;
    }
    #endregion
    #region JoinPrimary
    /// <summary>
    ///   Field name from the layer used for joining.
    /// </summary>
    string JoinPrimary
    {
        // JoinPrimary shares DispId 409 for both accessors.
        [System.Runtime.InteropServices.DispId(409)] get;
        // This is the put half of DispId 409.
        [System.Runtime.InteropServices.DispId(409)] set;
    }
    #endregion
    #region JoinForeign
    /// <summary>
    ///   Field name form the table record used for joining.
    /// </summary>
    string JoinForeign
    {
        // JoinForeign shares DispId 410 for both accessors.
        [System.Runtime.InteropServices.DispId(410)] get;
        // This is the put half of DispId 410.
        [System.Runtime.InteropServices.DispId(410)] set;
    }
    #endregion
    #region JoinCodePage
    /// <summary>
    ///   Key field codepage if supported.
    /// </summary>
    int JoinCodePage
    {
        // JoinCodePage uses DispId 411 for get and put.
        [System.Runtime.InteropServices.DispId(411)] get;
        // This is the put half of DispId 411.
        [System.Runtime.InteropServices.DispId(411)] set;
    }
    #endregion
    #region Build
    /// <summary>
    ///   Builds a new layer (table or data file). If the layer already
    ///   exists fields will be cleared, and layer emptied.
    /// </summary>
    /// <param name="_path">
    ///   Full path to the file. If file already exists will be re-created.
    /// </param>
    /// <param name="_extent">
    ///   Initial extent.
    /// </param>
    /// <param name="_type">
    ///   Type of the created shapes.
    /// </param>
    [System.Runtime.InteropServices.DispId(412)]
    void Build([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _path, 
               [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, 
               [System.Runtime.InteropServices.In] EvvaVik.XGIS_ShapeType _type
               );
    #endregion
    #region ImportStructure
    /// <summary>
    ///   Imports the field structure of another layer.
    /// </summary>
    /// <param name="_layer">
    ///   Layer whose structure is to be imported.
    /// </param>
    [System.Runtime.InteropServices.DispId(413)]
    void ImportStructure([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer);
    #endregion
    #region ImportLayer
    /// <summary>
    ///   Imports a layer into current one.
    /// </summary>
    /// <param name="_layer">
    ///   Layer to be imported.
    /// </param>
    /// <param name="_extent">
    ///   Importing area.
    /// </param>
    /// <param name="_type">
    ///   Type of the shapes to be imported.
    /// </param>
    /// <param name="_scope">
    ///   Import scope.
    /// </param>
    /// <param name="_truncated">
    ///   If field names should be automatically trancated.
    /// </param>
    [System.Runtime.InteropServices.DispId(414)]
    void ImportLayer([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer, 
                     [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, 
                     [System.Runtime.InteropServices.In] EvvaVik.XGIS_ShapeType _type, 
                     [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, 
                     [System.Runtime.InteropServices.In] bool _truncated
                     );
    #endregion
    #region AddShape
    /// <summary>
    ///   Add a new shape to the layer. The passed object instance becomes un-safe
    ///   for direct use because no memory copy is done.
    ///   The passed shape instance can be safely used to iterate layer items loop.
    /// </summary>
    /// <param name="_shape">
    ///   Shape which should be added.
    /// </param>
    /// <param name="_copyfield">
    ///   If true copy field values from source to new shape.
    /// </param>
    /// <returns>
    ///   Added shape.
    /// </returns>
    [System.Runtime.InteropServices.DispId(415)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape AddShape([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, 
                                     [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue((bool)false)] bool _copyfield
                                     );
    #endregion
    #region CreateShape
    /// <summary>
    ///   Creates a shape which is compatible with the layer shape database.
    /// </summary>
    /// <param name="_type">
    ///   Type of the shape to be created.
    /// </param>
    /// <returns>
    ///   A shape object or null if the _type is incompatibile with the layer.
    /// </returns>
    [System.Runtime.InteropServices.DispId(416)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape CreateShape([System.Runtime.InteropServices.In] EvvaVik.XGIS_ShapeType _type);
    #endregion
    #region MoveFirst
    /// <summary>
    ///   Starts an iteration over a shape set located within extent and
    ///   satisfying given criteria which could be altered with a scope or
    ///   definition query.
    /// </summary>
    /// <param name="_extent">
    ///   Reading area with visible items that are to be returned.
    /// </param>
    /// <param name="_query">
    ///   Query criteria which is consulted with 3 part schema. Different access is
    ///   yield on: table field; table's shape type; time period of actuall reading;
    ///   length of the shape; area of the shape.
    ///
    ///   Queriable feature shall require a shape to be considered.
    ///   Query contains a logical expression that should yield condition.
    ///
    ///   Fields can be queried by field name. If a field contains spaces use '"'
    ///   around a field name. Integer, numerical and string types are supported.
    ///
    ///   The special fields are: _type, _timestamp, _date, _length, _area.
    ///   _length is represented in meters.
    ///   _area is represented in square meters.
    ///   _timestamp, _date is represented as x sec./day count since 0500, 1 January 0001.
    ///   _type - see XGIS_ShapeType.
    ///
    ///   Supported operators are: +, -, *, /, (, ) for numeric and string
    ///   (with + only) type; for logical and numeric &lt;, &gt;, =, &lt;&gt;; for logical 'NOT', AND, OR,
    ///   for string types =, &lt;, &gt;, &lt;&gt;,
    ///   &lt;&lt;(string part), &gt;&gt; (string reserved part), );
    ///   for geospatial: INTERSECT, CROSSES, TOUCHES, WITHIN, CONTAINS, OVERLAPS and and EQUALS.
    ///
    ///   Spatial functions:
    ///   - distance(linetype|pointtype|longpoint|longline|longpolygon, shape parameter) as double (parameter is distance in meters from object with 'as-the-crow-flies' rule)
    ///   - eq | ne | ge | gt | le | lt function(X, Y) as double (comparison yielding result of -1, 0, 1); X, Y as field names
    ///   - in_list(num, "1;2;34;45;46") - checks if number matches string of numbers
    ///   - in_listi(num, "1;2;34;45;46") - checks if number matches string of numbers; inverted form
    ///   - date_part(1|2|3, _timestamp) - returns value of date part: 1 - year, 2 - month, 3 day
    ///   - inbox(x1, y1, x2, y2, _dx, _dy, value_0_or_1) - checks if shape bounding box matches criteria - inside area covered with box; with rules for edges
    ///
    ///   Scope can be constructed using predefined objects: ActiveShape,
    ///   VisibleShapes, TargetShape, SourceShape and SelectedShapes.
    /// </param>
    /// <param name="_shape">
    ///   Input shape representing TargetShape object.
    /// </param>
    /// <param name="_de9im">
    ///   DE9IM test. 'T' - TRUE, 'F' - FALSE, '*' - ANY, '0' - Point, '1' - Line, '2' - Polygon,
    ///   '-' - none. Warning: This is a complicate feature which requires a
    ///   fundamental knowledge of the topic.
    /// </param>
    /// <param name="_skipDeleted">
    ///   If true skip deleted shapes.
    /// </param>
    [System.Runtime.InteropServices.DispId(417)]
    void MoveFirst([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, 
                   [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, 
                   [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, 
                   [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, 
                   [System.Runtime.InteropServices.In] bool _skipDeleted
                   );
    #endregion
    #region MoveNext
    /// <summary>
    ///   Find a next shape satisfying criteria defined by MoveFirst.
    /// </summary>
    [System.Runtime.InteropServices.DispId(418)]
    void MoveNext  (
                                );
    #endregion
    #region Eof
    /// <summary>
    ///   True if there are no more shapes in an iteration.
    /// </summary>
    [System.Runtime.InteropServices.DispId(419)]
    bool Eof  (
                                );
    #endregion
    #region FindFirst
    /// <summary>
    ///   Starts an iteration over a shape set located within extent and
    ///   satisfying given criteria.
    /// </summary>
    /// <param name="_extent">
    ///   Reading area with visible items that are to be returned.
    /// </param>
    /// <param name="_query">
    ///   Query criteria which is consulted with 3 part schema. Different access is
    ///   yield on: table field; table's shape type; time period of actual reading;
    ///   length of the shape; area of the shape.
    ///
    ///   Queriable feature shall require a shape to be considered.
    ///   Query contains a logical expression that should yield condition.
    ///
    ///   Fields can be queried by field name. If a field contains spaces use '"'
    ///   around a field name. Integer, numerical and string types are supported.
    ///
    ///   The special fields are: _type, _timestamp, _date, _length, _area.
    ///   _length is represented in meters.
    ///   _area is represented in square meters.
    ///   _timestamp, _date is represented as x sec./day count since 0500, 1 January 0001.
    ///   _type - see XGIS_ShapeType.
    ///
    ///   Supported operators are: +, -, *, /, (, ) for numeric and string
    ///   (with + only) type; for logical and numeric &lt;, &gt;, =, &lt;&gt;; for logical 'NOT', AND, OR,
    ///   for string types =, &lt;, &gt;, &lt;&gt;,
    ///   &lt;&lt;(string part), &gt;&gt; (string reserved part), );
    ///   for geospatial: INTERSECT, CROSSES, TOUCHES, WITHIN, CONTAINS, OVERLAPS and and EQUALS.
    ///
    ///   Spatial functions:
    ///   - distance(linetype|pointtype|longpoint|longline|longpolygon, shape parameter) as double
    ///   - eq | ne | ge | gt | le | lt function(X, Y) as double (comparison yielding result of -1, 0, 1
    ///   - in_list(num, "1;2;34;45;46") - checks if number matches string of numbers
    ///   - in_listi(num, "1;2;34;45;46") - checks if number matches string of numbers; inverted form
    ///   - date_part(1|2|3, _timestamp) - returns value of date part: 1 - year, 2 - month, 3 day
    ///   - inbox(x1, y1, x2, y2, _dx, _dy, value_0_or_1) - checks if shape bounding box matches criteria - inside area covered with box; with rules for edges
    ///
    ///   Scope can be constructed using predefined objects: ActiveShape,
    ///   VisibleShapes, TargetShape, SourceShape and SelectedShapes.
    /// </param>
    /// <param name="_shape">
    ///   Input shape representing TargetShape object.
    /// </param>
    /// <param name="_de9im">
    ///   DE9IM test. 'T' - TRUE, 'F' - FALSE, '*' - ANY, '0' - Point, '1' - Line, '2' - Polygon,
    ///   '-' - none. Warning: This is a complicate feature which requires a
    ///   fundamental knowledge of the topic.
    /// </param>
    /// <param name="_skipDeleted">
    ///   If true skip deleted shapes.
    /// </param>
    /// <returns>
    ///   A shape (if any found) or null.
    /// </returns>
    [System.Runtime.InteropServices.DispId(420)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape FindFirst([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, 
                                      [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, 
                                      [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, 
                                      [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, 
                                      [System.Runtime.InteropServices.In] bool _skipDeleted
                                      );
    #endregion

    #region FindNext
    /// <summary>
    ///   Find a next shape satisfying criteria defined by FindFirst.
    /// </summary>
    /// <returns>
    ///   A shape (if any found) or null.
    /// </returns>
    [System.Runtime.InteropServices.DispId(421)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape FindNext  (
                                    );
    #endregion
    #region Shape
    /// <summary>
    ///   Returns the current shape.
    /// </summary>
    /// <returns>
    ///   A shape or null.
    /// </returns>
    [System.Runtime.InteropServices.DispId(422)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape Shape  (
                                    );
    #endregion
    #region GetShape
    /// <summary>
    ///   Fetches a particular shape knowning its UID.
    /// </summary>
    /// <param name="_uid">ShapeID.</param>
    /// <returns>
    ///   Shape object (if any) or null.
    /// </returns>
    [System.Runtime.InteropServices.DispId(423)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape GetShape([System.Runtime.InteropServices.In] int _uid);
    #endregion
    #region GetLastUid
    /// <summary>
    ///   Last uid allocation (optimistic locking).
    /// </summary>
    [System.Runtime.InteropServices.DispId(424)]
    int GetLastUid  (
                                );
    #endregion
    #region GetNewUid
    /// <summary>
    ///   Unique layer uid allocation (pessimistic locking).
    /// </summary>
    /// <returns>
    ///   Unique shape identifier.
    /// </returns>
    [System.Runtime.InteropServices.DispId(425)]
    int GetNewUid  (
                                );
    #endregion
    #region GetField
    /// <summary>
    ///   Returns field value.
    /// </summary>
    /// <param name="_uid">
    ///   Shape unique identificator.
    /// </param>
    /// <param name="_field">
    ///   Name of the field.
    /// </param>
    /// <returns>
    ///   Value of the field.
    /// </returns>
    [System.Runtime.InteropServices.DispId(426)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
    object GetField([System.Runtime.InteropServices.In] int _uid, 
                    [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field
                    );
    #endregion
    #region GetFieldEx
    /// <summary>
    ///   Returns field value. Fast direct field access.
    ///   _uid should be related to the actually opened shape with MoveFirst or FindFirst
    ///   using one of the scope based methods so the internal buffers are up-to-date.
    /// </summary>
    /// <param name="_uid">
    ///   Shape unique identificator.
    /// </param>
    /// <param name="_field">
    ///   Name of the field.
    /// </param>
    /// <returns>
    ///   Value of the field.
    /// </returns>
    [System.Runtime.InteropServices.DispId(427)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
    object GetFieldEx([System.Runtime.InteropServices.In] int _uid, 
                      [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field
                      );
    #endregion
    #region PaintScope
    /// <summary>
    ///   Paints shapes matching the query.
    /// </summary>
    /// <param name="_query">
    ///   Scope query.
    /// </param>
    /// <param name="_style">
    ///   Style name.
    /// </param>
    [System.Runtime.InteropServices.DispId(428)]
    void PaintScope([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, 
                    [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style
                    );
    #endregion
    #region DrawScope
    /// <summary>
    ///   Draws shapes matching the query.
    /// </summary>
    /// <param name="_query">
    ///   Scope query.
    /// </param>
    /// <param name="_style">
    ///   Style name.
    /// </param>
    [System.Runtime.InteropServices.DispId(429)]
    bool DrawScope([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, 
                   [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style
                   );
    #endregion
    #region PaintLabelScope
    /// <summary>
    ///   Paints labels of shapes matching the query.
    /// </summary>
    /// <param name="_query">
    ///   Scope query.
    /// </param>
    /// <param name="_style">
    ///   Style name.
    /// </param>
    [System.Runtime.InteropServices.DispId(430)]
    void PaintLabelScope([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, 
                         [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style
                         );
    #endregion
    #region DrawLabelScope
    /// <summary>
    ///   Draws labels of shapes matching the query.
    /// </summary>
    /// <param name="_query">
    ///   Scope query.
    /// </param>
    /// <param name="_style">
    ///   Style name.
    /// </param>
    [System.Runtime.InteropServices.DispId(431)]
    bool DrawLabelScope([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, 
                        [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style
                        );
    #endregion
    #region PaintChartScope
    /// <summary>
    ///   Paints charts of shapes matching the query.
    /// </summary>
    /// <param name="_query">
    ///   Scope query.
    /// </param>
    /// <param name="_style">
    ///   Style name.
    /// </param>
    [System.Runtime.InteropServices.DispId(432)]
    void PaintChartScope([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, 
                         [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style
                         );
    #endregion
    #region DrawChartScope
    /// <summary>
    ///   Draws charts of shapes matching the query.
    /// </summary>
    /// <param name="_query">
    ///   Scope query.
    /// </param>
    /// <param name="_style">
    ///   Style name.
    /// </param>
    [System.Runtime.InteropServices.DispId(433)]
    bool DrawChartScope([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, 
                        [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style
                        );
    #endregion
    #region InvalidateScope
    /// <summary>
    ///   Invalidates shapes matching the query.
    /// </summary>
    /// <param name="_query">
    ///   Scope query.
    /// </param>
    /// <param name="_style">
    ///   Style name.
    /// </param>
    /// <param name="_full">
    ///   If full invalidation should be performed.
    /// </param>
    [System.Runtime.InteropServices.DispId(434)]
    void InvalidateScope([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, 
                         [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style, 
                         [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue((bool)true)] bool _full
                         );
    #endregion
    #region CentroidScope
    /// <summary>
    ///   Find centroid of the scope.
    /// </summary>
    /// <param name="_query">
    ///   Scope query having the same syntax and operators as Viewer.Query.
    /// </param>
    /// <param name="_centroid">
    ///   If not nil then the shape representing scope centroid will be initialized
    ///   and filled with resulting centroid. Should be specified within layer CS.
    /// </param>
    /// <returns>
    ///   Centroid of the scope.
    /// </returns>
    [System.Runtime.InteropServices.DispId(435)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.XGIS_Point CentroidScope([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, 
                                         [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _centroid
                                         );
    #endregion

    #region Delete
    /// <summary>
    ///   Physically deletes a shape from layer.
    /// </summary>
    /// <param name="_uid">
    ///   Shape to be deleted.
    /// </param>
    [System.Runtime.InteropServices.DispId(436)]
    void Delete([System.Runtime.InteropServices.In] int _uid);
    #endregion

    #region Revert
    /// <summary>
    ///   Cancel all changes made to the shape.
    /// </summary>
    /// <param name="_uid">
    ///   Shape to be reverted.
    /// </param>
    [System.Runtime.InteropServices.DispId(437)]
    void Revert([System.Runtime.InteropServices.In] int _uid);
    #endregion

    #region Deselect
    /// <summary>
    ///   Remove Shape from selection.
    /// </summary>
    /// <param name="_uid">
    ///   shape unique identificator.
    /// </param>
    [System.Runtime.InteropServices.DispId(438)]
    void Deselect([System.Runtime.InteropServices.In] int _uid);
    #endregion
    #region DeselectAll
    /// <summary>
    ///   Clear selection list.
    /// </summary>
    [System.Runtime.InteropServices.DispId(439)]
    void DeselectAll  (
                                );
    #endregion

    #region Locate
    /// <summary>
    ///   Find a shape closest to a point within a distance defined
    ///   by acceptable precision. The Parts do not exists (visibility=false)
    ///   are ignored.
    /// </summary>
    /// <param name="_ptg">
    ///   Closest shape is related to this point. Coordinates in layer
    ///   extent CS.
    /// </param>
    /// <param name="_prec">
    ///   Acceptable precision. If negative the precision will be calculated
    ///   from the view extent. Precision value depends on the layer CS and
    ///   not view CS so value at the beginning of the axis may be different
    ///   than the value at the end of the axis. Units of the _prec will be
    ///   the same as the units of the layer.
    /// </param>
    /// <returns>
    ///   Found shape.
    /// </returns>
    [System.Runtime.InteropServices.DispId(440)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape Locate([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, 
                                   [System.Runtime.InteropServices.In] double _prec, 
                                   [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue((bool)true)] bool _visible
                                   );
    #endregion

    #region LocateEx
    /// <summary>
    ///   Find a shape closest to a point within a distance defined
    ///   by acceptable precision. The Parts do not exists (visibility=false)
    ///   are ignored.
    /// </summary>
    /// <param name="_ptg">
    ///   Closest shape is related to this point. Coordinates in layer
    ///   extent CS.
    /// </param>
    /// <param name="_prec">
    ///   Acceptable precision. If negative the precision will be calculated
    ///   from the view extent. Precision value depends on the layer CS and
    ///   not view CS so value at the beginning of the axis may be different
    ///   than the value at the end of the axis. Units of the _prec will be
    ///   the same as the units of the layer.
    /// </param>
    /// <param name="_uid">
    ///   If specified then only this shape will be tested otherwise all
    ///   shapes will be tested.
    /// </param>
    /// <param name="_dist">
    ///   Returns the distance between closest shape and given point.
    /// </param>
    /// <param name="_part">
    ///   Returns the index (1 to N) of the line or the ring representing closest shape.
    /// </param>
    /// <param name="_proj">
    ///   Coordinates of the point projection on the shape's border.
    /// </param>
    /// <returns>
    ///   Found shape.
    /// </returns>
    [System.Runtime.InteropServices.DispId(441)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape LocateEx([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, 
                                     [System.Runtime.InteropServices.In] double _prec, 
                                     [System.Runtime.InteropServices.In] int _uid, 
                                     [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double _dist, 
                                     [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref int _part, 
                                     [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref EvvaVik.XGIS_Point _proj, 
                                     [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue((bool)true)] bool _visible
                                     );
    #endregion

    #region FindField
    /// <summary>
    ///   Finds field (column) index on the based on it's name.
    ///
    ///   Note: unit of measure may differ in different layer types.
    ///   For shapefiles is number of characters.
    /// </summary>
    /// <param name="_name">
    ///   Field name.
    /// </param>
    /// <returns>
    ///   An index of the field on the layer. Negative value informs that field
    ///   does not exist.
    /// </returns>
    [System.Runtime.InteropServices.DispId(442)]
    int FindField([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
    #endregion

    #region FindFieldInternal
    /// <summary>
    ///   Finds field (column) index on the based on it's name.
    ///
    ///   Note: unit of measure may differ in different layer types.
    ///   For shapefiles is number of characters.
    /// </summary>
    /// <param name="_name">
    ///   Field name.
    /// </param>
    /// <returns>
    ///   An index of the field on the layer. Negative value informs that field
    ///   does not exist.
    /// </returns>
    [System.Runtime.InteropServices.DispId(443)]
    int FindFieldInternal([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
    #endregion

    #region AddField
    /// <summary>
    ///   Adds a new field (column) to the layer's attribute structure.
    /// </summary>
    /// <param name="_name">
    ///   Field's name.
    /// </param>
    /// <param name="_type">
    ///   Field's type.
    /// </param>
    /// <param name="_width">
    ///   Width of the field.
    /// </param>
    /// <param name="_decimal">
    ///   Number of the decimal digits when applicable.
    /// </param>
    [System.Runtime.InteropServices.DispId(444)]
    void AddField([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, 
                  [System.Runtime.InteropServices.In] EvvaVik.XGIS_FieldType _type, 
                  [System.Runtime.InteropServices.In] int _width, 
                  [System.Runtime.InteropServices.In] int _decimal
                  );
    #endregion

    #region AddFieldInternal
    /// <summary>
    ///   Adds a new field (column) to the layer's attribute structure.
    /// </summary>
    /// <param name="_name">
    ///   Field's name.
    /// </param>
    /// <param name="_type">
    ///   Field's type.
    /// </param>
    /// <param name="_width">
    ///   Width of the field.
    /// </param>
    /// <param name="_decimal">
    ///   Number of the decimal digits when applicable.
    /// </param>
    /// <param name="_saved">
    ///   If field is already saved in the layer.
    /// </param>
    /// <param name="_binary">
    ///   Binary size 0 | 1 | 2 | 4 | 8.
    /// </param>
    [System.Runtime.InteropServices.DispId(445)]
    void AddFieldInternal([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, 
                          [System.Runtime.InteropServices.In] EvvaVik.XGIS_FieldType _type, 
                          [System.Runtime.InteropServices.In] int _width, 
                          [System.Runtime.InteropServices.In] int _decimal, 
                          [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue((bool)false)] bool _saved, 
                          [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue((int)0)] int _binary
                          );
    #endregion

    #region RenameField
    /// <summary>
    ///   Changes field name and optionally its parameters.
    /// </summary>
    /// <param name="_name">
    ///   An original name of the field. Requested because there is no way
    ///   to create a run-time stable access to the layer fields.
    /// </param>
    /// <param name="_newname">
    ///   New name of the field. Use empty string to leave it unchanged.
    /// </param>
    /// <param name="_width">
    ///   New field width. Leave it -1 to use an original value.
    /// </param>
    /// <param name="_decimal">
    ///   New field decimal value. Leave it -1 to use an original value.
    /// </param>
    [System.Runtime.InteropServices.DispId(446)]
    void RenameField([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, 
                     [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _newname, 
                     [System.Runtime.InteropServices.In] int _width, 
                     [System.Runtime.InteropServices.In] int _decimal
                     );
    #endregion

    #region DeleteField
    /// <summary>
    ///   Deletes field from the layer
    /// </summary>
    /// <param name="_name">
    ///   Name of the field.
    /// </param>
    [System.Runtime.InteropServices.DispId(447)]
    void DeleteField([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
    #endregion

    #region FieldInfo
    /// <summary>
    ///   Gets field information.
    /// </summary>
    /// <param name="_id">
    ///   Field index (return correct results).
    /// </param>
    [System.Runtime.InteropServices.DispId(448)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.XGIS_FieldInfo FieldInfo([System.Runtime.InteropServices.In] int _id);
    #endregion

    #region PrepareExportFieldNames
    /// <summary>
    ///   Adjust field names to fit  in DBF format exporter rules.
    /// </summary>
    /// <param name="_maxwidth">
    ///   Maximum width that is permitted.
    /// </param>
    /// <param name="_forced">
    ///   If true then truncation will be forced.
    /// </param>
    [System.Runtime.InteropServices.DispId(449)]
    void PrepareExportFieldNames([System.Runtime.InteropServices.In] int _maxwidth, 
                                 [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue((bool)false)] bool _forced
                                 );
    #endregion

    #region IgnoreShapeParams
    /// <summary>
    ///   Instructs to ignore input stream shape params for export. Reduces export overhead.
    /// </summary>
    bool IgnoreShapeParams
    {
        // IgnoreShapeParams shares DispId 451 for both accessors.
        [System.Runtime.InteropServices.DispId(451)] get;
        // This is the put half of DispId 451. Keep it paired with the getter.
        [System.Runtime.InteropServices.DispId(451)] set;
    }
    #endregion

    #region ExportLayer
    /// <summary>
    ///   Exports a layer to current one.
    /// </summary>
    /// <param name="_layer">
    ///   Layer to be imported.
    /// </param>
    /// <param name="_extent">
    ///   Importing area.
    /// </param>
    /// <param name="_type">
    ///   Type of the shapes to be imported. GisUnknown means all.
    /// </param>
    /// <param name="_scope">
    ///   Import scope.
    /// </param>
    /// <param name="_truncated">
    ///   If field names should be automatically trancated.
    /// </param>
    [System.Runtime.InteropServices.DispId(452)]
    void ExportLayer([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer, 
                     [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, 
                     [System.Runtime.InteropServices.In] EvvaVik.XGIS_ShapeType _type, 
                     [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, 
                     [System.Runtime.InteropServices.In] bool _truncated
                     );
    #endregion
  }
}
