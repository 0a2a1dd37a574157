namespace EvvaVik {
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// <para>
    /// interface basic layer.
    /// </para>
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("A9FEED62-60AF-41CD-84E4-8E4A47DE6A8B")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface IXGIS_LayerGRD : EvvaVik.IXBaseObject {
        
        /// <summary>
        /// delphi object pointer
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000301)]
        int DelphiObj {
            // The accessor repeats the property's DispId 100000301 so that late-bound IDispatch
            // calls resolve to the same member as the property itself. FUNCFLAG 64 (0x40) is the
            // standard "hidden" flag, which keeps the getter out of type-library browsers. It does
            // not change how the call is dispatched. Members of this ComImport interface are bound
            // through the vtable in declaration order, so inserting, removing or reordering any
            // member shifts every later slot. A call would then land on the wrong native method.
            [System.Runtime.InteropServices.DispId(100000301)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
            get;
        }
        
        /// <summary>
        /// <para>
        /// Attach existing delphi object, if _own then release it when freed up
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [System.Runtime.InteropServices.DispIdAttribute(100000302)]
        void AttachDelphiObj([System.Runtime.InteropServices.InAttribute()] int _obj, [System.Runtime.InteropServices.InAttribute()] bool _own);
        
        /// <summary>
        /// <para>
        /// Layer's directory.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(301)]
        string Path {
            // Both accessors must keep DispId 301. If the get and put IDs differ, a late-bound
            // caller reading and then writing Path would reach two different native members. The
            // string crosses as a BSTR in both directions, so a null managed string is passed as a
            // null BSTR.
            [System.Runtime.InteropServices.DispId(301)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // The [In] attribute on the value marks it as caller-to-callee only. The native side
            // receives a BSTR copy, so later changes to the managed string are not seen by the
            // layer.
            [System.Runtime.InteropServices.DispId(301)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Layer's file name.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(302)]
        string Name {
            // Name is kept separate from Path, which holds the directory. Both travel as BSTR and
            // share DispId 302 for get and put.
            [System.Runtime.InteropServices.DispId(302)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.InteropServices.DispId(302)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Save parameters in project.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(303)]
        bool StoreParamsInProject {
            // This getter has no MarshalAs attribute, so it relies on the default COM interop
            // marshaling of bool, which is VARIANT_BOOL. That default matches the VariantBool
            // stated explicitly on the setter. A true value crosses as -1 and false as 0.
            [System.Runtime.InteropServices.DispId(303)]
            get;
            // The setter marshals explicitly as VariantBool, a 2-byte value. Changing it to a
            // 4-byte Win32 BOOL would not match the getter's default and would corrupt the
            // argument on the native side.
            [System.Runtime.InteropServices.DispId(303)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// User defined integer filed.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(304)]
        int Tag {
            // Tag is a plain 32-bit signed integer passed as I4 both ways. Values outside the
            // Int32 range cannot be stored here.
            [System.Runtime.InteropServices.DispId(304)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
            // The setter keeps the same I4 width as the getter, so a value written is read back
            // unchanged.
            [System.Runtime.InteropServices.DispId(304)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Paint layer if visible.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(305)]
        void Paint();
        
        /// <summary>
        /// <para>
        /// Draw a layer in a thread. No implicit Lock/Unlock Renderer.
        /// </para>
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
        [System.Runtime.InteropServices.DispId(306)]
        bool Draw();
        
        /// <summary>
        /// <para>
        /// Paint drawing with visibility of Shape points enabled.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(307)]
        void DrawEditingPoints();
        
        /// <summary>
        /// <para>
        /// Force redraw labels, including overlaping if on.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(308)]
        void PaintLabel();
        
        /// <summary>
        /// <para>
        /// Force redraw diagrams.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(309)]
        void PaintChart();
        
        /// <summary>
        /// <para>
        /// Draw labels in a thread. No implicit Lock/Unlock Renderer.
        /// </para>
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
        [System.Runtime.InteropServices.DispId(310)]
        bool DrawLabel();
        
        /// <summary>
        /// <para>
        /// Draw diagrams in a thread. No implicit Lock/Unlock Renderer.
        /// </para>
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
        [System.Runtime.InteropServices.DispId(311)]
        bool DrawChart();
        
        /// <summary>
        /// <para>
        /// Revert the layer into state before editing has started.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(312)]
        void RevertAll();
        
        /// <summary>
        /// <para>
        /// True, if layer is still being painted (Draw method is not finished)
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(313)]
        bool IsLocked {
            // IsLocked is read-only here. The layer reports true while Draw has not finished.
            // Draw, DrawLabel and DrawChart do no implicit Lock/Unlock, so a threaded caller must
            // bracket them itself.
            [System.Runtime.InteropServices.DispId(313)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// Phisycal file's age (last modified MS), like FileAge()
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(314)]
        System.DateTime Age {
            // A System.DateTime in a COM signature crosses by default as an OLE Automation DATE, a
            // double counting days from 30 December 1899. Sub-millisecond precision is therefore
            // not preserved, and values before year 100 cannot be represented.
            [System.Runtime.InteropServices.DispId(314)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// Sub type of layer
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(315)]
        EvvaVik.XGIS_LayerSubType SubType {
            // The enum is marshaled as I4. The native side returns a 32-bit integer, which is cast
            // to XGIS_LayerSubType without a range check. A value not defined in the enum still
            // comes back as an enum instance.
            [System.Runtime.InteropServices.DispId(315)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// Extent of the layer in reference to the layer's coordinate system.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(318)]
        EvvaVik.XGIS_Extent Extent {
            // Extent is expressed in the layer's own coordinate system, while ProjectedExtent uses
            // the viewer's. Mixing the two gives wrong placements.
            [System.Runtime.InteropServices.DispId(318)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            // The extent crosses as an interface pointer. The layer receives a reference to the
            // caller's object, not a snapshot of it.
            [System.Runtime.InteropServices.DispId(318)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Projected extent of the layer in reference to the viewer's coordinate system.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(319)]
        EvvaVik.XGIS_Extent ProjectedExtent {
            // The getter returns the extent in viewer coordinates. RecalcProjectedExtent exists to
            // refresh it after the projection changes.
            [System.Runtime.InteropServices.DispId(319)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            // The extent is set as an interface pointer, the same as Extent.
            [System.Runtime.InteropServices.DispId(319)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Layer's unit system.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(320)]
        EvvaVik.XGIS_Units Units {
            // Units is get-only here. It is returned as an interface pointer to a unit object
            // owned by the layer.
            [System.Runtime.InteropServices.DispId(320)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// Layer active status (active layer can be modified, inactive will not be drawn)
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(321)]
        bool Active {
            // An inactive layer is not drawn, and only an active layer can be modified. Toggling
            // Active therefore affects both painting and editing.
            [System.Runtime.InteropServices.DispId(321)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
            // Active is set as a VARIANT_BOOL, so true crosses as -1.
            [System.Runtime.InteropServices.DispId(321)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// True, if sublayers should be dispalyed as collapsed 
        ///            in the Legend.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(322)]
        bool Collapsed {
            // Collapsed only affects how sublayers appear in the legend. It is read as a
            // VARIANT_BOOL.
            [System.Runtime.InteropServices.DispId(322)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
            // Collapsed is written as a VARIANT_BOOL, the same as the getter.
            [System.Runtime.InteropServices.DispId(322)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Direct mode status.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(323)]
        bool DirectMode {
            // DirectMode is read-only through this interface. It crosses as a VARIANT_BOOL.
            [System.Runtime.InteropServices.DispId(323)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// Order of drawing layer.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(324)]
        int ZOrder {
            // ZOrder sets the order in which layers are drawn. ZOrderEx (DispId 365) is a separate
            // extended order, and the two are distinct members.
            [System.Runtime.InteropServices.DispId(324)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
            // The setter uses I4, the same as the getter.
            [System.Runtime.InteropServices.DispId(324)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Should file params be used to change layer extent.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(325)]
        bool UseFileParams {
            // When UseFileParams is true, parameters read from the file may change the layer
            // extent.
            [System.Runtime.InteropServices.DispId(325)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
            // UseFileParams is written as a VARIANT_BOOL.
            [System.Runtime.InteropServices.DispId(325)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// True 
        ///            if layer parameters should be loaded from ini file.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(326)]
        bool UseConfig {
            // When UseConfig is true, layer parameters are loaded from an ini file, so ConfigName
            // determines which settings apply.
            [System.Runtime.InteropServices.DispId(326)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
            // UseConfig is written as a VARIANT_BOOL.
            [System.Runtime.InteropServices.DispId(326)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Layer configuration name.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(327)]
        string ConfigName {
            // ConfigName crosses as a BSTR in both directions.
            [System.Runtime.InteropServices.DispId(327)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // The setter is [In] only. The native side keeps its own copy of the string.
            [System.Runtime.InteropServices.DispId(327)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// True to draw shapes attribute by attribute.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(328)]
        bool IncrementalPaint {
            // IncrementalPaint is read as a VARIANT_BOOL.
            [System.Runtime.InteropServices.DispId(328)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
            // IncrementalPaint is written as a VARIANT_BOOL.
            [System.Runtime.InteropServices.DispId(328)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// True 
        ///            to cache a drawing bitmap and repaint it on next drawing.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(329)]
        bool CachedPaint {
            // CachedPaint makes the layer keep a drawing bitmap and repaint it on the next draw. A
            // stale cache can show old content until it is redrawn.
            [System.Runtime.InteropServices.DispId(329)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
            // CachedPaint is written as a VARIANT_BOOL.
            [System.Runtime.InteropServices.DispId(329)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Dormant status (see XGIS_LayerDormantMode) 
        ///            the whole file is unloaded into memory or wait for spnapshots
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(330)]
        EvvaVik.XGIS_LayerDormantMode DormantMode {
            // DormantMode is read as I4 and cast to the enum with no validation.
            [System.Runtime.InteropServices.DispId(330)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
            // Whatever integer the enum holds is written through unchanged, including undefined
            // values.
            [System.Runtime.InteropServices.DispId(330)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Layer's input code page. If -1 then default will be used.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(331)]
        int CodePage {
            // The code page -1 selects the default encoding. Other values are passed through as an
            // I4.
            [System.Runtime.InteropServices.DispId(331)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
            // Writing -1 restores the default input code page.
            [System.Runtime.InteropServices.DispId(331)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Layer's output code page. If -1 then default will be used.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(332)]
        int OutCodePage {
            // As with CodePage, -1 means the default output code page.
            [System.Runtime.InteropServices.DispId(332)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
            // The output code page is written as an I4.
            [System.Runtime.InteropServices.DispId(332)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Layer's char set (Windows only)
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(333)]
        int CharSet {
            // CharSet is read-only and applies on Windows only.
            [System.Runtime.InteropServices.DispId(333)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// Move a layer using coordinate system givem in Lock.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(334)]
        void Move([System.Runtime.InteropServices.InAttribute()] int _step);
        
        /// <summary>
        /// <para>
        /// Reread global params.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(335)]
        void ReadConfig();
        
        /// <summary>
        /// <para>
        /// Reread all params for this layer.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(336)]
        void RereadConfig();
        
        /// <summary>
        /// <para>
        /// Save global params.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(337)]
        void WriteConfig();
        
        /// <summary>
        /// <para>
        /// Commit all editings.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(338)]
        void SaveAll();
        
        /// <summary>
        /// <para>
        /// Save editing of data only.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(339)]
        void SaveData();
        
        /// <summary>
        /// <para>
        /// True 
        ///            if layer has been modified.
        /// </para>
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
        [System.Runtime.InteropServices.DispId(340)]
        bool MustSave();
        
        /// <summary>
        /// <para>
        /// Recalculate Extent property.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(341)]
        void RecalcExtent();
        
        /// <summary>
        /// <para>
        /// Recalculate ProjectedExtent property.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(342)]
        void RecalcProjectedExtent();
        
        /// <summary>
        /// <para>
        /// Start of drawing. All vsCached-vsProjected shouldn't change until an Unlock.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(343)]
        void Lock();
        
        /// <summary>
        /// <para>
        /// End of drawing.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(344)]
        void Unlock();
        
        /// <summary>
        /// <para>
        /// Transform point from Map Units to the layer Ext coordinates.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(345)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point Project([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);
        
        /// <summary>
        /// <para>
        /// Transform point from Map Units to the layer Ext coordinates.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(346)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point3D Project3D([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);
        
        /// <summary>
        /// <para>
        /// Transform point from layer Ext to the Map Units.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(347)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point Unproject([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);
        
        /// <summary>
        /// <para>
        /// Transform point from layer Ext to the Map Units.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(348)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point3D Unproject3D([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);
        
        /// <summary>
        /// <para>
        /// Awaking layer from dormant state.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(349)]
        void Alive();
        
        /// <summary>
        /// <para>
        /// Put layer into dormant state.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(350)]
        void Dormant();
        
        /// <summary>
        /// <para>
        /// Displayed caption for layer. If empty 
        ///            name value will be displayed.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(354)]
        string Caption {
            // When Caption is empty, the legend shows Name instead.
            [System.Runtime.InteropServices.DispId(354)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // Caption is written as a BSTR.
            [System.Runtime.InteropServices.DispId(354)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Layer's transparency (0-100)
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(355)]
        int Transparency {
            // Transparency is documented as 0 to 100. Nothing in this declaration clamps values
            // outside that range.
            [System.Runtime.InteropServices.DispId(355)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
            // The value is passed as a plain I4, so out-of-range numbers reach the native side
            // unchanged.
            [System.Runtime.InteropServices.DispId(355)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Layer's addition light/dark (-100-100)
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(356)]
        int Addition {
            // Addition is documented as -100 to 100 for lightening or darkening. The value is
            // negative for darker, and it is not clamped here.
            [System.Runtime.InteropServices.DispId(356)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
            // Addition is written as an I4.
            [System.Runtime.InteropServices.DispId(356)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Open layer. Optional if a file was passed to Add.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(357)]
        void Open();
        
        /// <summary>
        /// <para>
        /// User comments.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(358)]
        string Comments {
            // Comments crosses as a BSTR.
            [System.Runtime.InteropServices.DispId(358)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // Comments is written as a BSTR.
            [System.Runtime.InteropServices.DispId(358)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// General info about this layer.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(359)]
        string FileInfo {
            // FileInfo is read-only general information, returned as a BSTR.
            [System.Runtime.InteropServices.DispId(359)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// Hide layer from Legend.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(360)]
        bool HideFromLegend {
            // HideFromLegend is read as a VARIANT_BOOL.
            [System.Runtime.InteropServices.DispId(360)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
            // HideFromLegend only affects legend visibility, not drawing.
            [System.Runtime.InteropServices.DispId(360)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// True if layer is properly opened and can be used.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(361)]
        bool IsOpened {
            // Check IsOpened before reading cells or bands. It is true only when the layer was
            // opened properly.
            [System.Runtime.InteropServices.DispId(361)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// User defined reference field (many type supported).
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(362)]
        object TagReference {
            // TagReference crosses as an IUnknown, so only COM-visible objects round-trip. A plain
            // managed object is wrapped in a CCW.
            [System.Runtime.InteropServices.DispId(362)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            get;
            // The setter passes an IUnknown reference, not a copy.
            [System.Runtime.InteropServices.DispId(362)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Layer's unit system.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(363)]
        EvvaVik.XGIS_Units VerticalUnits {
            // VerticalUnits is a separate unit object for the height axis. It is distinct from
            // Units.
            [System.Runtime.InteropServices.DispId(363)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// True, if labels should be always displayed on top of all 
        ///            layers.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(364)]
        bool LabelsOnTop {
            // LabelsOnTop is read as a VARIANT_BOOL.
            [System.Runtime.InteropServices.DispId(364)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
            // When LabelsOnTop is true, this layer's labels are painted above all other layers.
            [System.Runtime.InteropServices.DispId(364)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Extended order of drawing layer.
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(365)]
        int ZOrderEx {
            // ZOrderEx is read as an I4.
            [System.Runtime.InteropServices.DispId(365)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
            // ZOrderEx is written as an I4.
            [System.Runtime.InteropServices.DispId(365)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Move a layer using XGIS_Coordinates system. 
        ///            Use Viewer.CS.FromMapPoint, Viewer.CS.ToMapPoint and 
        ///            Viewer.CS.Distance or Viewer.CS.Extent
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(366)]
        void MoveEx([System.Runtime.InteropServices.InAttribute()] int _step);
        
        /// <summary>
        /// <para>
        /// Layer width (in cells).
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(401)]
        int BitWidth {
            // BitWidth is the width in cells, not map units. Cell index x ranges from 0 to
            // BitWidth-1.
            [System.Runtime.InteropServices.DispId(401)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// Layer height (in cells).
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(402)]
        int BitHeight {
            // BitHeight is the height in cells. Cell index y ranges from 0 to BitHeight-1.
            [System.Runtime.InteropServices.DispId(402)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// Cell width (in meters).
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(403)]
        int CellWidth {
            // CellWidth is declared as an integer, so any fractional cell size is not represented
            // here. For example, a 2.5 m cell cannot be returned exactly.
            [System.Runtime.InteropServices.DispId(403)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// Cell height (in meters).
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(404)]
        int CellHeight {
            // CellHeight is also an integer, with the same loss of any fraction.
            [System.Runtime.InteropServices.DispId(404)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// Layer's pages count (band count) for multipage layers (0..)
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(405)]
        int PagesCount {
            // PagesCount is the band count for multipage layers, counting from 0.
            [System.Runtime.InteropServices.DispId(405)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// Layer's active page for multipage layers (0..)
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(406)]
        int CurrentPage {
            // CurrentPage is zero-based, so valid values run from 0 to PagesCount-1. For example,
            // with 3 pages the pages are 0, 1 and 2.
            [System.Runtime.InteropServices.DispId(406)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
            // The setter passes an I4 with no range check in this declaration.
            [System.Runtime.InteropServices.DispId(406)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// Get bitmap Value for Point in native color and as rgb pixel.
        /// </para>
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
        [System.Runtime.InteropServices.DispId(407)]
        bool Locate([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] ref EvvaVik.XRGBTriple _rgbMapped, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _nativesVals, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool _transparency);
        
        /// <summary>
        /// <para>
        /// ascii tab file loaded for ascii xyz files
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(408)]
        string PathTab {
            // PathTab is the tab file used for ASCII XYZ input. It crosses as a BSTR.
            [System.Runtime.InteropServices.DispId(408)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // PathTab is written as a BSTR.
            [System.Runtime.InteropServices.DispId(408)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// minimum value of the height
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(409)]
        double MinHeight {
            // MinHeight is a double read with default R8 marshaling. Together with MaxHeight it
            // sets the height range.
            [System.Runtime.InteropServices.DispId(409)]
            get;
            // MinHeight is written as an R8. If it is greater than MaxHeight, the range is
            // inverted.
            [System.Runtime.InteropServices.DispId(409)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.R8)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// maximum value of the height
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(410)]
        double MaxHeight {
            // MaxHeight is read as an R8.
            [System.Runtime.InteropServices.DispId(410)]
            get;
            // MaxHeight is written as an R8.
            [System.Runtime.InteropServices.DispId(410)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.R8)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// by default TGIS_GridImage detected by checking if mor then one color is found
        ///            this property allows it to be forced
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(411)]
        bool IsGridImage {
            // By default the grid-image state is detected from whether more than one colour is
            // found. Setting IsGridImage forces it instead.
            [System.Runtime.InteropServices.DispId(411)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
            // IsGridImage is written as a VARIANT_BOOL.
            [System.Runtime.InteropServices.DispId(411)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// <para>
        ///            Enumerate pixel of given value of default range.
        /// </para>
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(412)]
        double CountPixels([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStart, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStop, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] double _zoom = 0d);
        
        /// <summary>
        /// <para>
        /// <para>
        ///            Export layers extent to plane.
        /// </para>
        /// </para>
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
        [System.Runtime.InteropServices.DispId(413)]
        bool GetGrid([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_GridArray _grid);
        
        /// <summary>
        /// <para>
        /// <para>
        ///            Export layers extent to bitmap.
        /// </para>
        /// </para>
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
        [System.Runtime.InteropServices.DispId(414)]
        bool GetBitmap([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] ref stdole.StdPicture _bmp);
        
        /// <summary>
        /// <para>
        /// <para>
        ///            Imports layers extent to plane.
        /// </para>
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(415)]
        void ImportLayer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerPixel _layer, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] int _width = 0, [System.Runtime.InteropServices.InAttribute()] int _height = 0);
        
        /// <summary>
        /// <para>
        /// Number of bands (for multiband)
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(290)]
        int BandsCount {
            // BandsCount is declared after DispId 415 even though its ID is 290. Declaration order
            // follows the vtable, not the DispId numbers.
            [System.Runtime.InteropServices.DispId(290)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// value of a cell representing missing data
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(291)]
        float NoDataValue {
            // NoDataValue is a float (R4) even though heights are doubles. A no-data value beyond
            // single precision is rounded. For example, -9999.123456789 is stored as about
            // -9999.123.
            [System.Runtime.InteropServices.DispId(291)]
            get;
            // NoDataValue is written as an R4, so the same rounding applies on write.
            [System.Runtime.InteropServices.DispId(291)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.R4)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// True if layer is a grid_image (with native color info)
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(292)]
        bool IsNativeGridImage {
            // IsNativeGridImage is read-only. It is true when the layer carries native colour
            // information.
            [System.Runtime.InteropServices.DispId(292)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
            get;
        }
        
        /// <summary>
        /// <para>
        /// currently selected band
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(293)]
        int GridBand {
            // GridBand selects the band whose values the grid uses. The setter does no range check
            // against BandsCount.
            [System.Runtime.InteropServices.DispId(293)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
            // GridBand is written as an I4.
            [System.Runtime.InteropServices.DispId(293)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// band used as a red color source for multiband grids
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(294)]
        int RedBand {
            // RedBand is the band feeding the red channel for multiband grids.
            [System.Runtime.InteropServices.DispId(294)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
            // RedBand is written as an I4.
            [System.Runtime.InteropServices.DispId(294)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// band used as a green color source for multiband grids
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(295)]
        int GreenBand {
            // GreenBand is the band feeding the green channel.
            [System.Runtime.InteropServices.DispId(295)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
            // GreenBand is written as an I4.
            [System.Runtime.InteropServices.DispId(295)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// band used as a blue color source for multiband grids
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(296)]
        int BlueBand {
            // BlueBand is the band feeding the blue channel.
            [System.Runtime.InteropServices.DispId(296)]
            [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            get;
            // BlueBand is written as an I4.
            [System.Runtime.InteropServices.DispId(296)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
            set;
        }
        
        /// <summary>
        /// <para>
        /// <para>
        ///            Export layers extent to plane.
        /// </para>
        /// </para>
        /// </summary>
        [System.Runtime.InteropServices.DispId(297)]
        void ExportLayer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerPixel _layer, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] int _width = 0, [System.Runtime.InteropServices.InAttribute()] int _height = 0);
    }
}
