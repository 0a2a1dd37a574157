/*
 * Declares a dispatch-only COM interface of nineteen void callbacks, each reached through
 * IDispatch by its dispatch ID. Every callback takes a by-reference translated flag first, so a
 * value the implementer sets travels back to the invoking side when the call returns. Beyond that
 * flag the callbacks carry, depending on the member, a layer passed as an IDispatch object, a key
 * code the handler may change, shift state, a mouse button, integer coordinates, a wheel position
 * given as an XPoint interface, a handled flag or a BSTR name.
 */
namespace EvvaVik
{
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// TypeLibType 4096 is the dispatchable flag and InterfaceType 2 is InterfaceIsIDispatch, so no
    /// vtable layout applies: each call comes in through IDispatch.Invoke and is matched to a
    /// member only by its DispId. The numbers must keep matching the type library, while the order
    /// and names of members here have no effect on binding.
    /// </summary>
    [ComImport]
    [TypeLibType(((short)(4096)))]
    [Guid("231D4507-C259-4A81-989D-EBEDE8FB3938")]
    [InterfaceType(((short)(2)))]
    public interface IXGIS_ControlLegendEvents
    {
        
        /// <summary>
        /// translated is marked In and Out, so a handler can both read and change it. Layer is
        /// marshaled as an IDispatch pointer typed object, so its members are reached by late
        /// binding or by casting to a matching COM interface.
        /// </summary>
        [DispId(1)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnLayerParamsChange([In, Out()] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);
        
        [DispId(2)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnLayerActiveChange([In, Out()] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);
        
        [DispId(3)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnLayerSelect([In, Out()] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);
        
        [DispId(4)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnOrderChange([In, Out()] ref bool translated);
        
        [DispId(5)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnShowDialog([In, Out()] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);
        
        /// <summary>
        /// OnOrderChange at DispId 4 and the callbacks at DispIds 6 through 9 pass nothing but the
        /// translated flag.
        /// </summary>
        [DispId(6)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnClick([In, Out()] ref bool translated);
        
        [DispId(7)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnDblClick([In, Out()] ref bool translated);
        
        [DispId(8)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnEnter_([In, Out()] ref bool translated);
        
        [DispId(9)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnExit_([In, Out()] ref bool translated);
        
        /// <summary>
        /// key is in-out, so a handler may replace the key code and the new short is what the
        /// invoking side sees after return. shift is an XShiftState passed by value, so changes to
        /// it are not sent back.
        /// </summary>
        [DispId(10)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnKeyDown([In, Out()] ref bool translated, [In, Out()] ref short key, [In()] XShiftState shift);
        
        /// <summary>
        /// Unlike the key down and key up callbacks, this one receives no shift state, only the
        /// in-out key.
        /// </summary>
        [DispId(11)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnKeyPress([In, Out()] ref bool translated, [In, Out()] ref short key);
        
        [DispId(12)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnKeyUp([In, Out()] ref bool translated, [In, Out()] ref short key, [In()] XShiftState shift);
        
        /// <summary>
        /// X and Y are plain integers passed in only. OnMouseMove at DispId 14 gets the same shift
        /// and coordinates but no XMouseButton.
        /// </summary>
        [DispId(13)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnMouseDown([In, Out()] ref bool translated, [In()] XMouseButton button, [In()] XShiftState shift, [In()] int X, 
                         [In()] int Y);
        
        [DispId(14)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnMouseMove([In, Out()] ref bool translated, [In()] XShiftState shift, [In()] int X, [In()] int Y);
        
        [DispId(15)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnMouseUp([In, Out()] ref bool translated, [In()] XMouseButton button, [In()] XShiftState shift, [In()] int X, 
                       [In()] int Y);
        
        /// <summary>
        /// mousePos is an XPoint marshaled as a COM interface pointer rather than a struct. handled
        /// is in-out like translated, so the implementer's value is returned to the invoking side.
        /// </summary>
        [DispId(16)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnMouseWheel([In, Out()] ref bool translated, [In()] XShiftState shift, [In()] int wheelDelta, [In(), MarshalAs(UnmanagedType.Interface)] XPoint mousePos, 
                          [In, Out()] ref bool handled);
        
        /// <summary>
        /// The up and down variants at DispIds 17 and 18 drop wheelDelta but keep shift, mousePos
        /// and handled in the same order as OnMouseWheel.
        /// </summary>
        [DispId(17)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnMouseWheelUp([In, Out()] ref bool translated, [In()] XShiftState shift, [In(), MarshalAs(UnmanagedType.Interface)] XPoint mousePos, [In, Out()] 
                            ref bool handled);
        
        [DispId(18)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnMouseWheelDown([In, Out()] ref bool translated, [In()] XShiftState shift, [In(), MarshalAs(UnmanagedType.Interface)] XPoint mousePos, [In, Out()] 
                              ref bool handled);
        
        /// <summary>
        /// Name is marshaled as a BSTR and arrives as a .NET string.
        /// </summary>
        [DispId(19)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig |
            System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnHelp([In, Out()] ref bool translated, [In(), MarshalAs(UnmanagedType.BStr)] string Name);
    }
}
