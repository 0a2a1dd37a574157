/*
 * Extends IXBaseObject as a dual COM interface, flag 4160, adding two hidden members (TypeLibFunc
 * 64): a read-only int property DelphiObj and a void AttachDelphiObj taking an int and a bool.
 */
namespace EvvaVik
{
    using System;
    using System.Runtime.InteropServices;
    
    
    [ComImport]
    [Guid("78B03DD6-E50E-4CC1-821F-741AF792903E")]
    [TypeLibType(((short)(4160)))]
    public interface IXGIS_ControlLegendVectorWiz : IXBaseObject
    {
        
        [DispId(100000301)]
        int DelphiObj { [DispId(100000301)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((short)(64)))] get; }
        
        [DispId(100000302)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void AttachDelphiObj([In()] int _obj, [In()] bool _own);
    }
}
