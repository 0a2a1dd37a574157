namespace EvvaVik {
  using System;
  using Microsoft.Win32;
  using System.Runtime.InteropServices;
  using System.Runtime.InteropServices.ComTypes;
  using System.Diagnostics.CodeAnalysis;
  #pragma warning disable 1591

  /// <summary>
  /// Dual COM interface over the native layer object. The TypeLibType value 4160 is 0x1000 + 0x40,
  /// meaning dispatchable and dual. Because it is dual, early-bound calls go through the vtable in
  /// the order the members are declared here, not in DispId order. Reordering, inserting or
  /// removing members, or moving the 290–297 block up beside the lower ids, shifts every later slot
  /// and breaks calls into the native side. Late-bound callers use the DispIds instead, so each id
  /// must stay unique and fixed.
  /// </summary>
  [System.Runtime.InteropServices.ComImportAttribute]
  [System.Runtime.InteropServices.GuidAttribute("389FCC3A-1112-4B73-898A-3023EFF25B37")]
  [System.Runtime.InteropServices.TypeLibTypeAttribute(4160)]
  public interface IXGIS_LayerGIF : IXBaseObject {

    //==========================================================================
    // Properties

    /// <summary>
    /// Handle to the associated internal object.
    /// </summary>
    [SuppressMessage("Gendarme.Rules.BadPractice", "InternalsMustBeSealedRule")]
    [DispId(100000301)]
    int  DelphiObj {
      // The TypeLibFunc value 64 is the hidden flag, so browsers and late-bound tooling do not
      // list this member. The getter returns an int handle, so on a 64-bit process the value is
      // narrowed to 32 bits. The DispId on the accessor must match the one on the property, or
      // IDispatch lookups by name and by id disagree.
      [System.Runtime.InteropServices.DispIdAttribute(100000301)]
      [System.Runtime.InteropServices.TypeLibFunc(64)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }


    //==========================================================================
    // Methods

    /// <summary>
    /// Create object delphi.
    /// </summary>
    /// <param name="_obj">
    /// pointer to delphi object
    /// </param>
    /// <param name="_own">
    /// i.e. true if .Net object is owned by Delphi
    /// </param>
    [SuppressMessage("Gendarme.Rules.BadPractice", "InternalsMustBeSealedRule")]
    [DispId(100000302)]
    [TypeLibFunc((short)64)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void AttachDelphiObj([In] int _obj, [In] bool _own) ;

    //==========================================================================
    // Properties

    /// <summary>
    /// File path. To activate changes make call
    /// to Open().
    /// <br />
    /// If file is not found during opening, then
    /// <see cref="GISImage.LoadFromURL"/> method of internal
    /// object will be fired. Try to call internal event
    /// <see cref="XGIS_Layer.InternalEvent"/> with parameters
    /// "<c>u:<i>url_file</i></c>", where <i>url_file</i> 
    /// is full url to a file.
    /// <br />
    /// If internal object is using LorlaRel JPIP then this 
    /// call will be reiterate until file will be available.
    /// However, if file is not a JPIP stream, exception will 
    /// be thrown.
    /// </summary>
    [DispId(301)]
    string Path {
      // Returned as a BSTR, which the marshaller turns into a managed string and frees. Reading
      // Path only gives back the stored text; it does not show whether the file has been opened.
      [System.Runtime.InteropServices.DispIdAttribute(301)]
      [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Setting Path does not reload anything by itself. Open() must be called afterwards for the
      // new file to take effect. The string is marshalled in as a BSTR, and the getter and setter
      // share DispId 301 as a put/get pair.
      [System.Runtime.InteropServices.DispIdAttribute(301)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
      set ;
    }

    /// <summary>
    /// Unique layer name (file name without path and extension).
    /// </summary>
    [DispId(302)]
    string Name {
      // Name follows the file name without path and extension, so two layers opened from files
      // with the same base name in different folders produce the same Name. Callers that look
      // layers up by Name need to account for that.
      [System.Runtime.InteropServices.DispIdAttribute(302)]
      [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // The setter shares DispId 302 with the getter. A new value goes in as a BSTR. Keeping it
      // unique in the project is the caller's job, because this interface does not check it.
      [System.Runtime.InteropServices.DispIdAttribute(302)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
      set ;
    }

    /// <summary>
    /// Store parameters that relide in User Directory in Project Istead of User profile.
    /// </summary>
    [DispId(303)]
    bool StoreParamsInProject {
      // Reads where user-directory parameters are kept: in the project when true, in the user
      // profile otherwise.
      [System.Runtime.InteropServices.DispIdAttribute(303)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Set this before ReadConfig or WriteConfig if it should affect where parameters are read
      // from or written to.
      [System.Runtime.InteropServices.DispIdAttribute(303)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Integer field that can be used by a programmer for any purpose.
    /// </summary>
    [DispId(304)]
    int Tag {
      // Free-use integer that the layer does not interpret. Any meaning is set by the caller.
      [System.Runtime.InteropServices.DispIdAttribute(304)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Any int value is accepted. It is carried along with the layer and never read by it.
      [System.Runtime.InteropServices.DispIdAttribute(304)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    //==========================================================================
    // Methods

    /// <summary>
    /// Force to repaint whole layer extent. Rebuild cached
    /// params.
    /// </summary>
    [DispId(305)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Paint() ;

    /// <summary>
    /// Same as function Paint, but return false if all shapes are painted.
    /// </summary>
    /// <returns>
    /// true if unpainted shape exists
    /// </returns>
    [DispId(306)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool Draw() ;

    /// <summary>
    /// Force to repaint all modified shapes. Internal use.
    /// </summary>
    [DispId(307)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void DrawEditingPoints() ;

    /// <summary>
    /// Force to repaint whole layer extent with labels.
    /// This will rebuild cached params.
    /// </summary>
    [DispId(308)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void PaintLabel() ;

    /// <summary>
    /// Not used in this version of the product.
    /// <br />
    /// <b>Important:</b>
    /// <br />
    /// This function name is going to be changed.
    /// Use preferably PaintChart!
    /// </summary>
    [DispId(309)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void PaintChart() ;

    /// <summary>
    /// Same as function DrawChart, but return false if all Charts are painted.
    /// </summary>
    /// <returns>
    /// true if unpainted shape exists
    /// </returns>
    [DispId(310)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool DrawLabel() ;

    /// <summary>
    /// Not used in this version of the product.
    /// <br />
    /// <b>Important:</b>
    /// <br />
    /// This function name is going to be changed.
    /// Use preferably DrawLabel!
    /// </summary>
    [DispId(311)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool DrawChart() ;

    /// <summary>
    /// Revert all unsaved changes.
    /// </summary>
    [DispId(312)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void RevertAll() ;

    //==========================================================================
    // Properties

    /// <summary>
    /// Indicate if Layer is locked.
    /// </summary>
    [DispId(313)]
    bool IsLocked {
      // Read-only. It changes only through Lock() and Unlock(), and it reports the state those
      // calls leave behind.
      [System.Runtime.InteropServices.DispIdAttribute(313)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    /// <summary>
    /// Layer age.
    /// </summary>
    [DispId(314)]
    DateTime Age {
      // Declared as DateTime, so the value crosses COM as an OLE automation date. Its precision
      // and range are those of that format, not of DateTime.Ticks.
      [System.Runtime.InteropServices.DispIdAttribute(314)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    /// <summary>
    /// Layer sub-type.
    /// </summary>
    [DispId(315)]
    XGIS_LayerSubType SubType {
      // Read-only. The sub-type comes from the native layer and cannot be set from here.
      [System.Runtime.InteropServices.DispIdAttribute(315)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    /// <summary>
    /// Native extent (before projection).
    /// </summary>
    [DispId(318)]
    XGIS_Extent Extent {
      // Native extent, before any projection, marshalled as an interface. Code that needs map
      // coordinates should read ProjectedExtent instead.
      [System.Runtime.InteropServices.DispIdAttribute(318)]
      [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Assigning a new native extent does not refresh ProjectedExtent by itself. Call
      // RecalcProjectedExtent if the two must agree.
      [System.Runtime.InteropServices.DispIdAttribute(318)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
      set ;
    }

    /// <summary>
    /// Projected extent, after transrormation from native extent.
    /// i.e. WGS84 extent.
    /// </summary>
    [DispId(319)]
    XGIS_Extent ProjectedExtent {
      // Extent after transformation from the native coordinates. It may lag behind Extent until
      // RecalcProjectedExtent has run.
      [System.Runtime.InteropServices.DispIdAttribute(319)]
      [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Setting this directly overrides the computed value, so later Extent or projection changes
      // can leave it inconsistent until it is recalculated.
      [System.Runtime.InteropServices.DispIdAttribute(319)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
      set ;
    }

    /// <summary>
    /// Layer unit.
    /// </summary>
    [DispId(320)]
    XGIS_Units Units {
      // Read-only unit object for the native coordinates. It applies to Extent and to the point
      // inputs of Project and Unproject.
      [System.Runtime.InteropServices.DispIdAttribute(320)]
      [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    /// <summary>
    /// Active status. True active; False - inactive
    /// </summary>
    [DispId(321)]
    bool Active {
      // Reflects whether the layer takes part in painting.
      [System.Runtime.InteropServices.DispIdAttribute(321)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Toggling this changes only whether the layer is active. It does not open, close or repaint
      // the layer.
      [System.Runtime.InteropServices.DispIdAttribute(321)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Collapsed group of layers in Legends.
    /// </summary>
    [DispId(322)]
    bool Collapsed {
      // Only affects how the layer group is shown in a legend.
      [System.Runtime.InteropServices.DispIdAttribute(322)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Purely visual legend state. Layer data is untouched.
      [System.Runtime.InteropServices.DispIdAttribute(322)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Indicate if TGIS_Layer is an igrnored layer type.
    /// </summary>
    [DispId(323)]
    bool DirectMode {
      // Read-only flag set by the native layer type.
      [System.Runtime.InteropServices.DispIdAttribute(323)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    /// <summary>
    /// The stacking order of the layer in the project.
    /// </summary>
    [DispId(324)]
    int ZOrder {
      // Position in the project stacking order. Reading it right after Move or MoveEx shows the
      // new position.
      [System.Runtime.InteropServices.DispIdAttribute(324)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Assigning a position moves the layer in the stack, so other layers' ZOrder values can
      // change too.
      [System.Runtime.InteropServices.DispIdAttribute(324)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Use params that relide in User Directory instead of project (override Configuration).
    /// </summary>
    [DispId(325)]
    bool UseFileParams {
      // Overrides the configuration so that parameters are taken from the user directory rather
      // than from the project.
      [System.Runtime.InteropServices.DispIdAttribute(325)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Set this before ReadConfig or RereadConfig for it to affect which parameters are loaded.
      [System.Runtime.InteropServices.DispIdAttribute(325)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// True - Project section in INI file will be read.
    /// </summary>
    [DispId(326)]
    bool UseConfig {
      // When true, the project section of the INI file, named by ConfigName, is read.
      [System.Runtime.InteropServices.DispIdAttribute(326)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Only takes effect on the next configuration read.
      [System.Runtime.InteropServices.DispIdAttribute(326)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Section in INI file. Format: \"Project\" or "Project\" or "Project\Tuning".
    /// </summary>
    [DispId(327)]
    string ConfigName {
      // INI section path, for example "Project" or "Project\Tuning".
      [System.Runtime.InteropServices.DispIdAttribute(327)]
      [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Marshalled as a BSTR. The section is used on later configuration reads and writes, not
      // applied at once.
      [System.Runtime.InteropServices.DispIdAttribute(327)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        set ;
    }

    /// <summary>
    /// Incremental painting.
    /// </summary>
    [DispId(328)]
    bool IncrementalPaint {
      // Whether painting is done incrementally.
      [System.Runtime.InteropServices.DispIdAttribute(328)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Takes effect on the next paint.
      [System.Runtime.InteropServices.DispIdAttribute(328)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Use bitmap to speed up painting.
    /// </summary>
    [DispId(329)]
    bool CachedPaint {
      // When true, painting uses a cached bitmap. That cache is rebuilt by Paint().
      [System.Runtime.InteropServices.DispIdAttribute(329)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Turning the cache on or off takes effect on the next Paint().
      [System.Runtime.InteropServices.DispIdAttribute(329)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Dormant mode.
    /// </summary>
    [DispId(330)]
    XGIS_LayerDormantMode DormantMode {
      // Controls how the layer behaves when it is made dormant; see Dormant().
      [System.Runtime.InteropServices.DispIdAttribute(330)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // The value is an enum passed by its underlying int across COM.
      [System.Runtime.InteropServices.DispIdAttribute(330)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Code page.
    /// <para>
    /// Expected value by API:
    /// /// </para>
    ///
    /// <table class="description">
    ///   <caption>
    ///     CodePage code list
    ///   </caption>
    ///   <thead>
    ///     <tr>
    ///       <td scope="col">Name</td>
    ///       <td scope="col">Code</td>
    ///       <td scope="col">Description</td>
    ///     </tr>
    ///   </thead>
    ///   <tbody>
    ///     <tr>
    ///       <td class="uid" colspan="3" scope="rowgroup">Symbols</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">SYMBOL</td>
    ///       <td>42</td>
    ///       <td>Symbol</td>
    ///     </tr>
    ///     <tr>
    ///       <td class="uid" colspan="3" scope="rowgroup">Baltic</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">ISO-8859-13</td>
    ///       <td>28603</td>
    ///       <td>Baltic (ISO)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">WINDOWS-1257</td>
    ///       <td>1257</td>
    ///       <td>Baltic (Windows)</td>
    ///     </tr>
    ///     <tr>
    ///       <td class="uid" colspan="3" scope="rowgroup">Central European</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">IBM852</td>
    ///       <td>852</td>
    ///       <td>Central European (DOS)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">ISO-8859-2</td>
    ///       <td>28592</td>
    ///       <td>Central European (ISO)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">WINDOWS-1250</td>
    ///       <td>1250</td>
    ///       <td>Central European (Windows)</td>
    ///     </tr>
    ///     <tr>
    ///       <td class="uid" colspan="3" scope="rowgroup">Chinese Simplified</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">GB2312</td>
    ///       <td>936</td>
    ///       <td>Chinese Simplified (GB2312)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">HZ-GB-2312</td>
    ///       <td>52936</td>
    ///       <td>Chinese Simplified (HZ)</td>
    ///     </tr>
    ///     <tr>
    ///       <td class="uid" colspan="3" scope="rowgroup">Chinese Traditional</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">BIG5</td>
    ///       <td>950</td>
    ///       <td>Chinese Traditional (Big5)</td>
    ///     </tr>
    ///     <tr>
    ///       <td class="uid" colspan="3" scope="rowgroup">Cyrillic</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">IBM855</td>
    ///       <td>855</td>
    ///       <td>Cyrillic (DOS)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">KOI8-R</td>
    ///       <td>20866</td>
    ///       <td>Cyrillic (KOI8-R)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">KOI8-U</td>
    ///       <td>21866</td>
    ///       <td>Cyrillic (KOI8-U)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">ISO-8859-5</td>
    ///       <td>28595</td>
    ///       <td>Cyrillic (ISO)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">WINDOWS-1251</td>
    ///       <td>1251</td>
    ///       <td>Cyrillic (Windows)</td>
    ///     </tr>
    ///     <tr>
    ///       <td class="uid" colspan="3" scope="rowgroup">Greek</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">IBM737</td>
    ///       <td>737</td>
    ///       <td>Greek (DOS)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">IBM869</td>
    ///       <td>869</td>
    ///       <td>Greek, Modern (DOS)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">ISO-8859-7</td>
    ///       <td>28597</td>
    ///       <td>Greek (ISO)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">WINDOWS-1253</td>
    ///       <td>1253</td>
    ///       <td>Greek (Windows)</td>
    ///     </tr>
    ///     <tr>
    ///       <td class="uid" colspan="3" scope="rowgroup">Hebrew</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">DOS-862</td>
    ///       <td>862</td>
    ///       <td>Hebrew (DOS)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">ISO-8859-8-I</td>
    ///       <td>38598</td>
    ///       <td>Hebrew (ISO-Visual)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">WINDOWS-1255</td>
    ///       <td>1255</td>
    ///       <td>Hebrew (Windows)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">X-MAC-HEBREW</td>
    ///       <td>10005</td>
    ///       <td>Hebrew (Mac)</td>
    ///     </tr>
    ///     <tr>
    ///       <td class="uid" colspan="3" scope="rowgroup">Japanese</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">EUC-JP</td>
    ///       <td>51932</td>
    ///       <td>Japanese (EUC)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">IBM861</td>
    ///       <td>861</td>
    ///       <td>Japanese (DOS)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">ISO-2022-JP</td>
    ///       <td>50220</td>
    ///       <td>Japanese (JIS)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">SHIFT_JIS</td>
    ///       <td>932</td>
    ///       <td>Japanese (Shift-JIS)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">X-MAC-JAPANESE</td>
    ///       <td>10001</td>
    ///       <td>Japanese (Mac)</td>
    ///     </tr>
    ///     <tr>
    ///       <td class="uid" colspan="3" scope="rowgroup">Korean</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">EUC-KR</td>
    ///       <td>51949</td>
    ///       <td>Korean (EUC)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">ISO-2022-KR</td>
    ///       <td>50225</td>
    ///       <td>Korean (ISO)</td>
    ///     </tr>
    ///     <tr>
    ///       <td class="uid" colspan="3" scope="rowgroup">Thai</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">IBM874</td>
    ///       <td>874</td>
    ///       <td>Thai (Windows)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">ISO-8859-11</td>
    ///       <td>28601</td>
    ///       <td>Thai (ISO 8859-11)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">X-MAC-THAI</td>
    ///       <td>10021</td>
    ///       <td>Thai (Mac)</td>
    ///     </tr>
    ///     <tr>
    ///       <td class="uid" colspan="3" scope="rowgroup">Turkish</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">IBM857</td>
    ///       <td>857</td>
    ///       <td>Turkish (DOS)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">ISO-8859-9</td>
    ///       <td>28599</td>
    ///       <td>Turkish (ISO)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">WINDOWS-1254</td>
    ///       <td>1254</td>
    ///       <td>Turkish (Windows)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">X-MAC-TURKISH</td>
    ///       <td>10081</td>
    ///       <td>Turkish (Mac)</td>
    ///     </tr>
    ///     <tr>
    ///       <td class="uid" colspan="3" scope="rowgroup">Ukrainian</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">X-MAC-UKRAINIAN</td>
    ///       <td>10017</td>
    ///       <td>Ukrainian (Mac)</td>
    ///     </tr>
    ///     <tr>
    ///       <td class="uid" colspan="3" scope="rowgroup">Unicode</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">UTF-7</td>
    ///       <td>65000</td>
    ///       <td>Unicode (UTF-7)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">UTF-8</td>
    ///       <td>65001</td>
    ///       <td>Unicode (UTF-8)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">UTF-16</td>
    ///       <td>1200</td>
    ///       <td>Unicode (UTF-16)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">UTF-16BE</td>
    ///       <td>1201</td>
    ///       <td>Unicode (UTF-16 Big Endian)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">UTF-32</td>
    ///       <td>12000</td>
    ///       <td>Unicode (UTF-32)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">UTF-32BE</td>
    ///       <td>12001</td>
    ///       <td>Unicode (UTF-32 Big Endian)</td>
    ///     </tr>
    ///     <tr>
    ///       <td class="uid" colspan="3" scope="rowgroup">Western European</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">ANSI_X3.4-1968</td>
    ///       <td>20127</td>
    ///       <td>Western European (US-ASCII)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">IBM437</td>
    ///       <td>437</td>
    ///       <td>Western European (DOS)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">ISO-8859-1</td>
    ///       <td>28591</td>
    ///       <td>Western European (ISO)</td>
    ///     </tr>
    ///     <tr>
    ///       <td scope="row">WINDOWS-1252</td>
    ///       <td>1252</td>
    ///       <td>Western European (Windows)</td>
    ///     </tr>
    ///   </tbody>
    /// </table>
    /// <note>
    /// CP1200 and CP1201 are invalid for projection files, please do use
    /// encoding="UTF16" attribute instead.
    /// </note>
    /// </summary>
    [DispId(331)]
    int CodePage {
      // Code page identifier. Per the table above, 65001 is UTF-8 and 1250 is Central European
      // (Windows). 1200 and 1201 are not accepted for projection files.
      [System.Runtime.InteropServices.DispIdAttribute(331)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Takes a plain integer code page, with no checking at this layer. Pick one of the codes
      // from the table above.
      [System.Runtime.InteropServices.DispIdAttribute(331)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Output code page. Valid only for vector shapefiles.
    /// Accepted values are the same ass in <see cref="CodePage"/>.
    /// </summary>
    [DispId(332)]
    int OutCodePage {
      // Output code page, valid only for vector shapefiles. It takes the same codes as CodePage.
      [System.Runtime.InteropServices.DispIdAttribute(332)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Only vector shapefiles use this value. For this GIF layer it is carried along without
      // effect on pixel data.
      [System.Runtime.InteropServices.DispIdAttribute(332)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Real WIN CharSet. Not supported by all layer types.
    /// </summary>
    [DispId(333)]
    int CharSet {
      // Read-only Windows character set. Not every layer type supports it.
      [System.Runtime.InteropServices.DispIdAttribute(333)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    //==========================================================================
    // Methods

    /// <summary>
    /// Move Active layer one step up or down.
    /// </summary>
    /// <param name="_step">
    /// If set to 1 then layer will be step up one position
    /// or if set to  -1 then layer will be step down one positn
    /// </param>
    [DispId(334)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Move([In] int _step) ;

    /// <summary>
    /// Read layer Image params.
    /// </summary>
    [DispId(335)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void ReadConfig() ;

    /// <summary>
    /// Read layer Image params from file.
    /// </summary>
    [DispId(336)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void RereadConfig() ;

    /// <summary>
    /// Save layer Image params.
    /// Will not be written if Params was not readed before.
    /// </summary>
    [DispId(337)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void WriteConfig() ;

    /// <summary>
    /// Saves modified Params and Data. Do not use
    /// this function during project open and close.
    /// <remarks>
    /// Deprecated. Use SaveData instead.
    /// </remarks>
    /// </summary>
    [DispId(338)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void SaveAll() ;

    /// <summary>
    /// Saves modified Data ONLY. Do not use this function during
    /// project open and close.
    /// </summary>
    [DispId(339)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void SaveData() ;

    /// <summary>
    /// Indicate if unsaved changes are existing (parameters are not count).
    /// </summary>
    [DispId(340)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool MustSave() ;

    /// <summary>
    /// Recalculate extent (if need).
    /// </summary>
    [DispId(341)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void RecalcExtent() ;

    /// <summary>
    /// Recalculate ProjectedExtent (if need).
    /// </summary>
    [DispId(342)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void RecalcProjectedExtent() ;

    /// <summary>
    /// Lock layer from changes until unlocked with <see cref="Unlock"/>.
    /// </summary>
    [DispId(343)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Lock() ;

    /// <summary>
    /// Unlock layer from changes until locked with <see cref="Lock"/>.
    /// </summary>
    [DispId(344)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Unlock() ;

    /// <summary>
    /// Unproject from projected corrdinates into native.
    /// </summary>
    /// <param name="_ptg">
    /// input point
    /// </param>
    /// <returns>
    /// output point
    /// </returns>
    [DispId(345)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    XGIS_Point Project([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg) ;

    /// <summary>
    /// Unproject from projected 3D corrdinates into native.
    /// </summary>
    /// <param name="_ptg">
    /// input point
    /// </param>
    /// <returns>
    /// output point
    /// </returns>
    [DispId(346)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    XGIS_Point3D Project3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg) ;

    /// <summary>
    /// Unproject from native into projected coordinates.
    /// </summary>
    /// <param name="_ptg">
    /// input point
    /// </param>
    /// <returns>
    /// output point
    /// </returns>
    [DispId(347)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    XGIS_Point Unproject([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg) ;

    /// <summary>
    /// Unproject from native into projected 3D coordinates.
    /// </summary>
    /// <param name="_ptg">
    /// input point
    /// </param>
    /// <returns>
    /// output point
    /// </returns>
    [DispId(348)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    XGIS_Point3D Unproject3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg) ;

    /// <summary>
    /// Touch the object to keep it alive.
    /// </summary>
    [DispId(349)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Alive() ;

    /// <summary>
    /// Make the object dormant - destroy resources to minimize memory usage.
    /// </summary>
    [DispId(350)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Dormant() ;

    //==========================================================================
    // Properties

    /// <summary>
    /// Layer caption in a Legend.
    /// </summary>
    [DispId(354)]
    string Caption {
      // Caption shown in a legend, marshalled as a BSTR. It is separate from Name.
      [System.Runtime.InteropServices.DispIdAttribute(354)]
      [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Changes only the legend text. Name and Path are left as they are.
      [System.Runtime.InteropServices.DispIdAttribute(354)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
      set ;
    }

    /// <summary>
    /// LAyer transparency (0..255)
    /// Value 0 is fully opaque, value 255 is fully transparent
    /// </summary>
    [DispId(355)]
    int Transparency {
      // Range 0..255, where 0 is fully opaque and 255 is fully transparent. For example, 128 gives
      // about half opacity.
      [System.Runtime.InteropServices.DispIdAttribute(355)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Meant for the range 0..255. The range is not enforced by this interface.
      [System.Runtime.InteropServices.DispIdAttribute(355)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Layer pixel intensity change (0..255)
    /// </summary>
    [DispId(356)]
    int Addition {
      // Pixel intensity change, range 0..255.
      [System.Runtime.InteropServices.DispIdAttribute(356)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Takes effect on the next paint.
      [System.Runtime.InteropServices.DispIdAttribute(356)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    //==========================================================================
    // Methods

    /// <summary>
    /// Opens a file. Load will be reiterated if file delivery
    /// via JPIP stream. Any exception will be thrown if file cannot be opened.
    /// </summary>
    [DispId(357)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Open() ;

    //==========================================================================
    // Properties

    /// <summary>
    /// Instructions and remarks for the layer.
    /// </summary>
    [DispId(358)]
    string Comments {
      // Free-text instructions and remarks, marshalled as a BSTR.
      [System.Runtime.InteropServices.DispIdAttribute(358)]
      [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Stored with the layer. It does not change painting.
      [System.Runtime.InteropServices.DispIdAttribute(358)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
      set ;
    }

    /// <summary>
    /// File info.
    /// </summary>
    [DispId(359)]
    string FileInfo {
      // Read-only file description from the native layer.
      [System.Runtime.InteropServices.DispIdAttribute(359)]
      [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    /// <summary>
    /// Hide layer from Legend list.
    /// </summary>
    [DispId(360)]
    bool HideFromLegend {
      // When true, the layer is left out of the legend list.
      [System.Runtime.InteropServices.DispIdAttribute(360)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Affects the legend only. The layer still paints.
      [System.Runtime.InteropServices.DispIdAttribute(360)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Returns true if file is openend properly.
    /// </summary>
    [DispId(361)]
    bool IsOpened {
      // True only after Open() has succeeded. Check it before pixel queries such as Locate or
      // GetGrid.
      [System.Runtime.InteropServices.DispIdAttribute(361)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    /// <summary>
    /// Object field that can be used by a programmer for any purpose.
    /// </summary>
    [DispId(362)]
    object TagReference {
      // Marshalled as IUnknown, so the value must be a COM-visible object. A reference is held for
      // as long as it is assigned.
      [System.Runtime.InteropServices.DispIdAttribute(362)]
      [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Assigning a value keeps the object alive through that reference. Set it to null to release
      // it.
      [System.Runtime.InteropServices.DispIdAttribute(362)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
      set ;
    }

    /// <summary>
    /// Layer VerticalCRS unit.
    /// </summary>
    [DispId(363)]
    XGIS_Units VerticalUnits {
      // Read-only vertical unit object, used for height values such as MinHeight and MaxHeight.
      [System.Runtime.InteropServices.DispIdAttribute(363)]
      [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    /// <summary>
    /// Draw labels after all of the shapes.
    /// </summary>
    [DispId(364)]
    bool LabelsOnTop {
      // When true, labels are drawn after all of the shapes.
      [System.Runtime.InteropServices.DispIdAttribute(364)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Takes effect on the next paint.
      [System.Runtime.InteropServices.DispIdAttribute(364)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// The stacking order of the layer in the project.
    /// </summary>
    [DispId(365)]
    int ZOrderEx {
      // A second stacking-order property with its own DispId, 365. Keep its declared position so
      // the vtable slot does not shift.
      [System.Runtime.InteropServices.DispIdAttribute(365)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Same caveat as ZOrder: setting it moves the layer, so other layers' positions can change.
      [System.Runtime.InteropServices.DispIdAttribute(365)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    //==========================================================================
    // Methods

    /// <summary>
    /// Move Active layer one step up or down.
    /// </summary>
    /// <param name="_step">
    /// If set to 1 then layer will be step up one position
    /// or if set to  -1 then layer will be step down one positn
    /// </param>
    [DispId(366)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void MoveEx([In] int _step) ;

    //==========================================================================
    // Properties

    /// <summary>
    /// Bitmap width.
    /// </summary>
    [DispId(401)]
    int BitWidth {
      // Width of the image in pixels. It is the size that ImportLayer and ExportLayer use when
      // their width argument is 0.
      [System.Runtime.InteropServices.DispIdAttribute(401)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    /// <summary>
    /// Bitmap height.
    /// </summary>
    [DispId(402)]
    int BitHeight {
      // Height of the image in pixels. It is the size used when a height argument is 0.
      [System.Runtime.InteropServices.DispIdAttribute(402)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    /// <summary>
    /// Bitmap cell width.
    /// </summary>
    [DispId(403)]
    int CellWidth {
      // Width of a single cell, read from the native image.
      [System.Runtime.InteropServices.DispIdAttribute(403)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    /// <summary>
    /// Bitmap cell height.
    /// </summary>
    [DispId(404)]
    int CellHeight {
      // Height of a single cell, read from the native image.
      [System.Runtime.InteropServices.DispIdAttribute(404)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    /// <summary>
    /// Bitmap pages count (f.e. for animated GIF).
    /// Image bitmap is representated by BitWidth,
    /// BiHeight. Page 0 is always equal to BitmapXX.
    /// </summary>
    [DispId(405)]
    int PagesCount {
      // Number of pages, for example frames of an animated GIF. Valid pages run from 0 to
      // PagesCount - 1, so with 5 frames the range is 0..4. Page 0 is the base bitmap.
      [System.Runtime.InteropServices.DispIdAttribute(405)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    /// <summary>
    /// Current page (f.e. for animated GIF).
    /// </summary>
    [DispId(406)]
    int CurrentPage {
      // Index of the page currently shown.
      [System.Runtime.InteropServices.DispIdAttribute(406)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Choose a value from 0 to PagesCount - 1. A change takes effect on the next paint.
      [System.Runtime.InteropServices.DispIdAttribute(406)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    //==========================================================================
    // Methods

    /// <summary>
    /// Locate position at specified level.
    /// </summary>
    /// <param name="_ptg">
    /// native coordinates to query
    /// </param>
    /// <param name="_rgbMapped">
    /// bitmap point value
    /// </param>
    /// <param name="_nativesVals">
    /// array of original values
    /// </param>
    /// <param name="_transparency">
    /// true if pixel is transparent, or false otherwise
    /// </param>
    /// <returns>
    /// True if operation succeded
    /// </returns>
    [DispId(407)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool Locate([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In, Out, MarshalAs(UnmanagedType.Interface)] ref XRGBTriple _rgbMapped, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object _nativesVals, [In, Out] ref bool _transparency) ;

    //==========================================================================
    // Properties

    /// <summary>
    /// Path for a tab file.
    /// If exists will take precedence to Path.
    /// </summary>
    [DispId(408)]
    string PathTab {
      // Path to a tab file, marshalled as a BSTR. When that file exists, it takes precedence over
      // Path.
      [System.Runtime.InteropServices.DispIdAttribute(408)]
      [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Like Path, this is read when Open() runs, so set it before opening.
      [System.Runtime.InteropServices.DispIdAttribute(408)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        set ;
    }

    /// <summary>
    /// Minimal height that is going to be loaded. Units depenend
    /// on shapefile projection.
    /// </summary>
    /// <exception cref="EGIS_Exception">exception "GIS_RS_ERR_HEIGHT" is fired when value is invalid</exception>
    [DispId(409)]
    double MinHeight {
      // Lowest height that will be loaded, in units that depend on the layer projection.
      [System.Runtime.InteropServices.DispIdAttribute(409)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // An invalid value raises "GIS_RS_ERR_HEIGHT". It should not exceed MaxHeight.
      [System.Runtime.InteropServices.DispIdAttribute(409)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Maximal height that is going to be loaded. Units depenend
    /// on shapefile projection.
    /// </summary>
    /// <exception cref="EGIS_Exception">exception "GIS_RS_ERR_HEIGHT" is fired when value is invalid</exception>
    [DispId(410)]
    double MaxHeight {
      // Highest height that will be loaded, in the same units as MinHeight.
      [System.Runtime.InteropServices.DispIdAttribute(410)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // An invalid value raises "GIS_RS_ERR_HEIGHT". It should not be below MinHeight.
      [System.Runtime.InteropServices.DispIdAttribute(410)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Mark layer as grid type layer.
    /// </summary>
    [DispId(411)]
    bool IsGridImage {
      // Marks the layer as a grid layer. This is separate from IsNativeGridImage, which is
      // read-only.
      [System.Runtime.InteropServices.DispIdAttribute(411)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Changes how the layer is treated as a grid. It does not change the stored pixels.
      [System.Runtime.InteropServices.DispIdAttribute(411)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    //==========================================================================
    // Methods

    /// <summary>
    /// Locate all pixels with a given values.
    /// </summary>
    /// <param name="_ntvsValsStart">
    /// values to be located
    /// </param>
    /// <param name="_ntvsValsStop">
    /// if specified, then the range of values will be located
    /// </param>
    /// <param name="_extent">
    /// data extent; if null, then AllRect
    /// </param>
    /// <param name="_zoom">
    /// scale for which operation will be performed
    /// </param>
    /// <returns>
    /// number of pixels that matches the criteria
    /// </returns>
    [DispId(412)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    double CountPixels([In, Out, MarshalAs(UnmanagedType.Struct)] ref object _ntvsValsStart, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object _ntvsValsStop, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] double _zoom = 0.0) ;

    /// <summary>
    /// Fill a given GridArray with values from an area defined by given extent or the whole layer
    /// extent if not specified.
    /// </summary>
    /// <param name="_extent">
    /// data extent; if null then full
    /// </param>
    /// <param name="_grid">
    /// grid layer to be filled
    /// </param>
    /// <returns>
    /// True if grid has been filled
    /// </returns>
    [DispId(413)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool GetGrid([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.Interface)] XGIS_GridArray _grid) ;

    /// <summary>
    /// Fill a given GRIDBITMAP with values from an area defined by given extent or the whole layer
    /// extent if not specified.
    /// </summary>
    /// <param name="_extent">
    /// data extent; if null then full
    /// </param>
    /// <param name="_bmp">
    /// bitmap with an area of data
    /// </param>
    /// <returns>
    /// True if grid has been filled
    /// </returns>
    [DispId(414)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool GetBitmap([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, Out, MarshalAs(UnmanagedType.Interface)] ref stdole.StdPicture _bmp) ;

    /// <summary>
    /// Fill current image from a given layer. Current extent is retained. Imported values are resized
    /// to match current image size.
    /// </summary>
    /// <param name="_layer">
    /// layer to be imported
    /// </param>
    /// <param name="_extent">
    /// layer extent can be source of _layer if it is used; if null then full extent
    /// </param>
    /// <param name="_width">
    /// import width; 0 = current
    /// </param>
    /// <param name="_height">
    /// import height; 0 = current
    /// </param>
    [DispId(415)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void ImportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] int _width = 0, [In] int _height = 0) ;

    //==========================================================================
    // Properties

    /// <summary>
    /// Get number of bands in a primary image (does not include NDVI).
    /// </summary>
    [DispId(290)]
    int BandsCount {
      // Number of bands in the primary image, not counting NDVI. GridBand, RedBand, GreenBand and
      // BlueBand are 1-based within this count: with 3 bands, valid values are 1..3.
      [System.Runtime.InteropServices.DispIdAttribute(290)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    /// <summary>
    /// No data value for any grid operation.
    /// </summary>
    [DispId(291)]
    float NoDataValue {
      // No-data value for grid operations, declared as float. Doubles passed in are narrowed, so
      // compare against the float value.
      [System.Runtime.InteropServices.DispIdAttribute(291)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Takes effect in later grid operations such as GetGrid and CountPixels.
      [System.Runtime.InteropServices.DispIdAttribute(291)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// True if layer contains numeric elevation values. Those values should be
    /// accessed using GridValue function.
    /// </summary>
    [DispId(292)]
    bool IsNativeGridImage {
      // Read-only. When true, the layer holds numeric elevation values, which are read through the
      // grid functions.
      [System.Runtime.InteropServices.DispIdAttribute(292)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
    }

    /// <summary>
    /// Band index which should be used for grid exports. Index is 1 based.
    /// If there is no such band index an exception will be thrown.
    /// </summary>
    [DispId(293)]
    int GridBand {
      // 1-based band index for grid exports. An index of 0 or one above BandsCount raises an
      // exception.
      [System.Runtime.InteropServices.DispIdAttribute(293)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Out-of-range values throw rather than being clamped, so validate against BandsCount first.
      [System.Runtime.InteropServices.DispIdAttribute(293)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Band index which should be used for red color in RGB composition.
    /// Index is 1 based. If there is no such band index an exception will be thrown.
    /// </summary>
    [DispId(294)]
    int RedBand {
      // 1-based index of the band shown as red in the RGB composition.
      [System.Runtime.InteropServices.DispIdAttribute(294)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Throws if the band does not exist. Valid values are 1..BandsCount.
      [System.Runtime.InteropServices.DispIdAttribute(294)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Band index which should be used for green color in RGB composition.
    /// Index is 1 based. If there is no such band index an exception will be thrown.
    /// </summary>
    [DispId(295)]
    int GreenBand {
      // 1-based index of the band shown as green in the RGB composition.
      [System.Runtime.InteropServices.DispIdAttribute(295)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Throws if the band does not exist. Valid values are 1..BandsCount.
      [System.Runtime.InteropServices.DispIdAttribute(295)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    /// <summary>
    /// Band index which should be used for blue color in RGB composition.
    /// Index is 1 based. If there is no such band index an exception will be thrown.
    /// </summary>
    [DispId(296)]
    int BlueBand {
      // 1-based index of the band shown as blue in the RGB composition.
      [System.Runtime.InteropServices.DispIdAttribute(296)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get ;
      // Throws if the band does not exist. Valid values are 1..BandsCount.
      [System.Runtime.InteropServices.DispIdAttribute(296)]
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      [param: System.Runtime.InteropServices.In]
      set ;
    }

    //==========================================================================
    // Methods

    /// <summary>
    /// Fill a given layer with values from the current image. Current extent is used.
    /// Values are resized to match given layer image size.
    /// </summary>
    /// <param name="_layer">
    /// layer to be exported
    /// </param>
    /// <param name="_extent">
    /// layer extent if destination data extent is smaller than current image extent.
    /// </param>
    /// <param name="_width">
    /// export width; 0 = current layer image
    /// </param>
    /// <param name="_height">
    /// export height; 0 = current layer image
    /// </param>
    [DispId(297)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void ExportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] int _width = 0, [In] int _height = 0) ;
  }
  #pragma warning restore 1591
}
