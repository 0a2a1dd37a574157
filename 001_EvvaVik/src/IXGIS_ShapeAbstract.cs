/*
 * Declares a COM-imported dual interface through which managed code reaches a native shape object.
 * The runtime wraps that object and routes each property access or call to it, either by vtable
 * slot or by dispatch identifier. DelphiObj and AttachDelphiObj expose and bind an integer handle
 * along with a bool flag. Tag and TagReference hold caller-supplied values: an integer and a COM
 * object.
 */
namespace EvvaVik
{
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// QueryInterface for this type uses this GUID, so it must equal the identifier the native
    /// library implements, or casts to the interface fail.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("AB9F0B81-00C2-484F-930B-38C2C1400B96")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
    public interface IXGIS_ShapeAbstract : IXBaseObject
    {
        
        [System.Runtime.InteropServices.DispIdAttribute(100000301)]
        int DelphiObj
        {
            // The hidden flag only keeps this member out of type-library listings; callers can
            // still use it.
            [System.Runtime.InteropServices.DispIdAttribute(100000301)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Both arguments are input-only, so nothing is written back to the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000302)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AttachDelphiObj([System.Runtime.InteropServices.InAttribute()] int _obj, [System.Runtime.InteropServices.InAttribute()] bool _own);
        
        /// <summary>
        /// The property and both accessors share one DispId, which late-bound callers use to find
        /// both get and set.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(301)]
        int Tag
        {
            [System.Runtime.InteropServices.DispIdAttribute(301)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(301)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(302)]
        object TagReference
        {
            // The value crosses as IUnknown in both directions, so anything stored here must be
            // exposable to COM.
            [return: System.Runtime.InteropServices.MarshalAs(UnmanagedType.IUnknown)]
            [System.Runtime.InteropServices.DispIdAttribute(302)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(302)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(UnmanagedType.IUnknown)]
            set;
        }
    }
}
