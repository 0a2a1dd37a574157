/*
 * Declares a dual COM interface (TypeLibType 4160, dual plus dispatchable) extending IXBaseObject
 * with two members hidden by TypeLibFunc 64: the read-only integer DelphiObj and AttachDelphiObj,
 * which takes an integer and a boolean.
 */
namespace EvvaVik
{
    using System;
    using System.Runtime.InteropServices;
    
    
    [ComImport]
    [Guid("E77E2FD6-3949-4214-8C50-83527769FD4D")]
    [TypeLibType(((short)(4160)))]
    public interface IXGIS_ControlLegendGridWiz : IXBaseObject
    {
        
        [DispId(100000301)]
        int DelphiObj { [DispId(100000301)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((short)(64)))] get; }
        
        [DispId(100000302)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void AttachDelphiObj([In()] int _obj, [In()] bool _own);
    }
}
