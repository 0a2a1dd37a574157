#pragma warning disable 1591

namespace EvvaVik
{

  using System;
  using System.Security;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  using stdole;

  /// <summary>
  ///   DispInterface of GIS_ControlAttributes.
  /// </summary>
  /// <seealso cref="EvvaVik.IXGIS_ControlAttributes"/>
  [ComImport]
  [Guid( "3D1AB451-2CBB-499D-9E6A-7111B705F4A3" )]
  [TypeLibType( TypeLibTypeFlags.FDispatchable )]
  [InterfaceType( ComInterfaceType.InterfaceIsIDispatch )]
  public interface IXGIS_ControlAttributesEvents
  {

      /// <summary>
      /// The caller finds each event by its DispId, so a method can be renamed freely, but changing
      /// a DispId quietly disconnects that event. Every event passes translated by reference, so a
      /// value the handler assigns is copied back to the caller.
      /// </summary>
      [MethodImpl( MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
        DispId(1)]
      void OnClick(
        [ In, Out ] ref bool translated
      );

      [MethodImpl( MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
        DispId(2)]
      void OnDblClick(
        [ In, Out ] ref bool translated
      );

      [MethodImpl( MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
        DispId(3)]
      void OnEnter_(
        [ In, Out ] ref bool translated
      );

      [MethodImpl( MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
        DispId(4)]
      void OnExit_(
        [ In, Out ] ref bool translated
      );

      /// <summary>
      /// Because key is passed by reference, a handler can replace the key code before the caller
      /// reads it back. Shift is passed in only.
      /// </summary>
      [MethodImpl( MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
        DispId(5)]
      void OnKeyDown(
        [ In, Out ] ref bool translated,
        [ In, Out ] ref Int16 key,
        [ In ] XShiftState shift
      );

      [MethodImpl( MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
        DispId(6)]
      void OnKeyPress(
        [ In, Out ] ref bool translated,
        [ In, Out ] ref Int16 key
      );

      [MethodImpl( MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
        DispId(7)]
      void OnKeyUp(
        [ In, Out ] ref bool translated,
        [ In, Out ] ref Int16 key,
        [ In ] XShiftState shift
      );

      /// <summary>
      /// X and Y are 32-bit integers passed by value; the button and the shift state arrive as the
      /// enum types of this library.
      /// </summary>
      [MethodImpl( MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
        DispId(8)]
      void OnMouseDown(
        [ In, Out ] ref bool translated,
        [ In ] XMouseButton button,
        [ In ] XShiftState shift,
        [ In ] Int32 X,
        [ In ] Int32 Y
      );

      [MethodImpl( MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
        DispId(9)]
      void OnMouseMove(
        [ In, Out ] ref bool translated,
        [ In ] XShiftState shift,
        [ In ] Int32 X,
        [ In ] Int32 Y
      );

      /// <summary>
      /// DispIds jump from 9 to 16 here, so the numbering is not consecutive. A DispId must be
      /// copied from the control's definition, not inferred from the value before it.
      /// </summary>
      [MethodImpl( MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
        DispId(16)]
      void OnMouseUp(
        [ In, Out ] ref bool translated,
        [ In ] XMouseButton button,
        [ In ] XShiftState shift,
        [ In ] Int32 X,
        [ In ] Int32 Y
      );

      /// <summary>
      /// mousePos is marshaled as a COM interface pointer, not a value type. Both translated and
      /// handled travel by reference, so the handler can set either flag for the caller.
      /// </summary>
      [MethodImpl( MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
        DispId(17)]
      void OnMouseWheel(
        [ In, Out ] ref bool translated,
        [ In ] XShiftState shift,
        [ In ] Int32 wheelDelta,
        [MarshalAs(UnmanagedType.Interface), In ] XPoint mousePos,
        [ In, Out ] ref bool handled
      );

      [MethodImpl( MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
        DispId(18)]
      void OnMouseWheelUp(
        [ In, Out ] ref bool translated,
        [ In ] XShiftState shift,
        [MarshalAs(UnmanagedType.Interface), In ] XPoint mousePos,
        [ In, Out ] ref bool handled
      );

      [MethodImpl( MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
        DispId(19)]
      void OnMouseWheelDown(
        [ In, Out ] ref bool translated,
        [ In ] XShiftState shift,
        [MarshalAs(UnmanagedType.Interface), In ] XPoint mousePos,
        [ In, Out ] ref bool handled
      );

      [MethodImpl( MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
        DispId(20)]
      void OnResize(
        [ In, Out ] ref bool translated
      );

      /// <summary>
      /// Name is marshaled as a BSTR and arrives as a managed string; it is input only.
      /// </summary>
      [MethodImpl( MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime ), 
        DispId(21)]
      void OnHelp(
        [ In, Out ] ref bool translated,
        [MarshalAs(UnmanagedType.BStr), In] string Name
      );

  }

}
