#pragma warning disable 1591

namespace EvvaVik
{

  using System;
  using System.Security;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  using stdole;

  /// <summary>
  ///   Interface for GIS_ControlLegend.
  /// </summary>
  /// <seealso cref="EvvaVik.XGIS_ControlLegendClass"/>
  /// <seealso cref="EvvaVik.XGIS_ControlLegend"/>
  [ComImport]
  [Guid( "C1580502-072C-43F7-AEA4-948578FB576E" )]
  [TypeLibType( TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable )]
  public interface IXGIS_ControlLegend :
                                    IXBaseObject
    {

      #region Properties

        /// <summary>
        /// DelphiObj and AttachDelphiObj use DispIds in a separate range starting at 100000301,
        /// apart from the 301-based public members. TypeLibFunc flag 64 is
        /// TypeLibFuncFlags.FHidden, so type-library browsers do not list them. Because early-bound
        /// calls use vtable slots taken from declaration order, moving these or any later member
        /// shifts every slot after it.
        /// </summary>
        [DispId( 100000301 )]
        int DelphiObj
        {
          [DispId( 100000301 ), TypeLibFunc( ( short ) ( 64 ) )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
        }
      #endregion Properties

      #region Methods

        /// <summary>
        /// Takes an int and a bool by value and returns nothing; the same FHidden flag hides it
        /// from browsers.
        /// </summary>
        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
        [DispId( 100000302 ), TypeLibFunc( ( short ) ( 64 ) )]
        void AttachDelphiObj([ In ] int _obj, [ In ] bool _own);

        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 301 )]
        void InitiateAction(
        );

        /// <summary>
        /// Both arguments are marshaled as interface pointers, so XRect here is a COM object passed
        /// by reference, not a copied structure.
        /// </summary>
        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 302 )]
        void PrintRect(
          [ In ][MarshalAs(UnmanagedType.Interface)] IXGIS_Printer _printer,
          [ In ][MarshalAs(UnmanagedType.Interface)] EvvaVik.XRect _rect
        );

        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 303 )]
        void Update(
        );

        /// <summary>
        /// The index goes in by value. The name, active, collapsed and selected values come back
        /// through the four ref arguments, and C# requires each of them to be assigned before the
        /// call. The name crosses as a BSTR in both directions. The call's own result is a separate
        /// bool return.
        /// </summary>
        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 304 )]
        bool GetLayerInfo(
          [ In ] int _idx,
          [ In, Out ][MarshalAs(UnmanagedType.BStr)] ref string _name,
          [ In, Out ] ref bool _active,
          [ In, Out ] ref bool _collapsed,
          [ In, Out ] ref bool _selected
        );

      #endregion Methods

      #region Properties

        /// <summary>
        /// ComAliasName only records the type-library alias; marshaling uses the declared
        /// XGIS_ControlLegendOptionsSet type. Flag 1024 is TypeLibFuncFlags.FNonBrowsable, which
        /// hides the property from property browsers while keeping it callable.
        /// </summary>
        [DispId( 306 )]
        [ComAliasName( "EvvaVik.XGIS_ControlLegendOptionsSet" )]
        XGIS_ControlLegendOptionsSet Options
        {
          [DispId( 306 ), TypeLibFunc( ( short ) ( 1024 ) )]
          [return: ComAliasName( "EvvaVik.XGIS_ControlLegendOptionsSet" )]
          [ MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ) ]
          get;
          [ DispId( 306 ), TypeLibFunc( ( short ) ( 1024 ) ) ]
          [ MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ) ]
          [ param: ComAliasName( "EvvaVik.XGIS_ControlLegendOptionsSet" ) ]
          set;
        }

        [DispId( 307 )]
        XBorderStyle BorderStyle
        {
          [DispId( 307 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
          [DispId( 307 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          set;
        }

        /// <summary>
        /// StdFont from stdole is marshaled as an interface in both directions, so the setter hands
        /// over the font object itself, not a copy of its values.
        /// </summary>
        [DispId( 308 )]
        StdFont FontTitle
        {
          [ DispId( 308 ) ]
          [ return: MarshalAs(UnmanagedType.Interface)]
          [ MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ) ]
          get;
          [ DispId( 308 ) ]
          [ MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ) ]
          [ param: MarshalAs(UnmanagedType.Interface)]
          set;
        }

        /// <summary>
        /// OLE_COLOR crosses as a 32-bit unsigned value; the alias tells type-library consumers to
        /// treat it as a colour, not a plain number.
        /// </summary>
        [DispId( 309 )]
        [ComAliasName( "stdole.OLE_COLOR" )]
        uint FontColorTitle
        {
          [ DispId( 309 ) ]
          [ return: ComAliasName( "stdole.OLE_COLOR" ) ]
          [ MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ) ]
          get;
          [ DispId( 309 ) ]
          [ MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ) ]
          [ param: ComAliasName( "stdole.OLE_COLOR" ) ]
          set;
        }

        [DispId( 310 )]
        StdFont FontSubtitle
        {
          [ DispId( 310 ) ]
          [ return: MarshalAs(UnmanagedType.Interface)]
          [ MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ) ]
          get;
          [ DispId( 310 ) ]
          [ MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ) ]
          [ param: MarshalAs(UnmanagedType.Interface)]
          set;
        }

        [DispId( 311 )]
        [ComAliasName( "stdole.OLE_COLOR" )]
        uint FontColorSubTitle
        {
          [ DispId( 311 ) ]
          [ return: ComAliasName( "stdole.OLE_COLOR" ) ]
          [ MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ) ]
          get;
          [ DispId( 311 ) ]
          [ MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ) ]
          [ param: ComAliasName( "stdole.OLE_COLOR" ) ]
          set;
        }

        /// <summary>
        /// Spacing is a plain 32-bit integer both ways; no range is enforced on the managed side.
        /// </summary>
        [DispId( 312 )]
        int Spacing
        {
          [DispId( 312 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
          [DispId( 312 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          set;
        }

        [DispId( 313 )]
        bool ReverseOrder
        {
          [DispId( 313 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
          [DispId( 313 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          [param: Optional]
          set;
        }

        [DispId( 314 )]
        XAlign Align
        {
          [DispId( 314 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
          [DispId( 314 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          set;
        }

        /// <summary>
        /// The plain bool properties from here on are read and written through DispId or vtable
        /// calls into the control. The managed side holds no state of its own.
        /// </summary>
        [DispId( 315 )]
        bool Ctl3D
        {
          [DispId( 315 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
          [DispId( 315 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          set;
        }

        [DispId( 316 )]
        [ComAliasName( "stdole.OLE_COLOR" )]
        uint Color
        {
          [ DispId( 316 ) ]
          [ return: ComAliasName( "stdole.OLE_COLOR" ) ]
          [ MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ) ]
          get;
          [ DispId( 316 ) ]
          [ MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ) ]
          [ param: ComAliasName( "stdole.OLE_COLOR" ) ]
          set;
        }

        [DispId( 318 )]
        bool Enabled
        {
          [DispId( 318 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
          [DispId( 318 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          set;
        }

        /// <summary>
        /// ParentColor, ParentCtl3D, DoubleBuffered and the two read-only properties below carry
        /// the FHidden flag, so browsers hide them but callers can still use them.
        /// </summary>
        [DispId( 319 )]
        bool ParentColor
        {
          [DispId( 319 ), TypeLibFunc( ( short ) ( 64 ) )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
          [DispId( 319 ), TypeLibFunc( ( short ) ( 64 ) )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          set;
        }

        [DispId( 320 )]
        bool ParentCtl3D
        {
          [DispId( 320 ), TypeLibFunc( ( short ) ( 64 ) )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
          [DispId( 320 ), TypeLibFunc( ( short ) ( 64 ) )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          set;
        }

        [DispId( 321 )]
        bool Visible
        {
          [DispId( 321 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
          [DispId( 321 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          set;
        }

        [DispId( 322 )]
        bool DoubleBuffered
        {
          [DispId( 322 ), TypeLibFunc( ( short ) ( 64 ) )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
          [DispId( 322 ), TypeLibFunc( ( short ) ( 64 ) )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          set;
        }

        /// <summary>
        /// AlignDisabled declares only a getter, so managed code cannot assign it through this
        /// interface.
        /// </summary>
        [DispId( 323 )]
        bool AlignDisabled
        {
          [DispId( 323 ), TypeLibFunc( ( short ) ( 64 ) )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
        }

        [DispId( 324 )]
        int VisibleDockClientCount
        {
          [DispId( 324 ), TypeLibFunc( ( short ) ( 64 ) )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
        }
      #endregion Properties

      #region Methods

        /// <summary>
        /// These four methods take no arguments and return an int or a bool computed by the
        /// control.
        /// </summary>
        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 325 )]
        int DrawTextBiDiModeFlagsReadingOnly(
        );

        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 326 )]
        bool IsRightToLeft(
        );

        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 327 )]
        bool UseRightToLeftReading(
        );

        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 328 )]
        bool UseRightToLeftScrollBar(
        );

        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 329 )]
        void SetSubComponent(
          [ In ] bool _isSubComponent
        );

        /// <summary>
        /// The methods and the properties below keep the same vtable order rule: inserting a member
        /// anywhere shifts the slots of all members declared after it.
        /// </summary>
        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 330 )]
        void AboutBox(
        );

        /// <summary>
        /// HWnd is exposed as a 32-bit int and is read-only.
        /// </summary>
        [DispId( 331 )]
        int HWnd
        {
          [DispId( 331 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
        }

        /// <summary>
        /// The layer is marshaled as an interface pointer in both directions, so the setter passes
        /// the layer object to the control.
        /// </summary>
        [DispId( 332 )]
        IXGIS_LayerAbstract GIS_Layer
        {
          [ DispId( 332 ) ]
          [ MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ) ]
          [return: MarshalAs(UnmanagedType.Interface)]
          get;
          [ DispId( 332 ) ]
          [ MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ) ]
          [ param: MarshalAs(UnmanagedType.Interface)]
          set;
        }

      #endregion Methods

      #region Methods

        /// <summary>
        /// _bmp and _top are both passed by reference, so the control may return a different
        /// picture object and an updated _top. The caller must assign both variables before the
        /// call. _x and _y go in by value.
        /// </summary>
        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 334 )]
        void PrintBmp(
          [ In, Out ][MarshalAs(UnmanagedType.Interface)] ref StdPicture _bmp,
          [ In ] int _x,
          [ In ] int _y,
          [ In, Out ] ref int _top
        );

        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 335 )]
        void CreateOnBitmap(
        );

        /// <summary>
        /// The metafile picture is passed by reference as an interface, so the control may replace
        /// the object the caller's variable points to.
        /// </summary>
        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 336 )]
        void PrintWMF(
          [ In, Out ][MarshalAs(UnmanagedType.Interface)] ref StdPicture _wmf
        );

        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 337 )]
        void PrintClipboard(
        );

        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 338 )]
        void Paint(
        );

        /// <summary>
        /// The device context and the DPI are passed as plain ints by value. The rectangle is a COM
        /// interface, as in PrintRect.
        /// </summary>
        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 339 )]
        void PrintDC(
          [ In ] int _dc,
          [ In ] int _dpi,
          [ In ][MarshalAs(UnmanagedType.Interface)] EvvaVik.XRect _rect
        );

        [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
          DispId( 340 )]
        void Invalidate(
        );

        /// <summary>
        /// DispIds skip values here and elsewhere, for example 341 and 333, so a new member's
        /// DispId must come from the control's definition rather than the next free integer.
        /// </summary>
        [DispId( 342 )]
        bool AllowMove
        {
          [DispId( 342 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
          [DispId( 342 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          set;
        }

        [DispId( 343 )]
        bool AllowActive
        {
          [DispId( 343 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
          [DispId( 343 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          set;
        }

        [DispId( 344 )]
        bool AllowExpand
        {
          [DispId( 344 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
          [DispId( 344 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          set;
        }

        [DispId( 345 )]
        bool AllowParams
        {
          [DispId( 345 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          get;
          [DispId( 345 )]
          [MethodImpl( MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime )]
          set;
        }
      #endregion Methods

  }

}
