namespace LorlaRel.NDK.Units
{
    using System ;
    using System.Runtime.InteropServices ;
    using System.Security ;
    using Elrevia.Delphi ;
    using Elrevia.Delphi.Units ;
    using Elrevia.Vcl ;
    using Elrevia.Vcl.Units ;
    
    /// <summary>
    ///   Class for accessing SDE Layers.
    /// </summary>
    public sealed class GisLayerSqlSde
    {
        /// <summary>
        /// Pointer-sized native handles: 4 bytes in a 32-bit process and 8 in a 64-bit one, so they
        /// must never be narrowed to int. Being static, they are shared by every handle that
        /// SdeInitialize returns rather than kept per instance. Each holds zero, the nint default,
        /// until it is assigned, so zero means not yet set.
        /// </summary>
        internal static nint SdeHandle1 ;
        internal static nint SdeHandle2 ;
        internal static nint SdeHandle3 ;
        internal static nint SdeHandle4 ;
        internal static nint SdeHandle5 ;
        
        /// <summary>
        ///   Global version.
        /// </summary>
        /// <returns>version (5.xx+)</returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_getVersion")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern double GetVersion() ;
        
        /// <summary>
        ///   Set SDE.dll path.
        /// </summary>
        /// <param name="path">
        ///   (API8+) path to SDE.dll
        /// </param>
        /// <returns>
        ///   result
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sdeInitialize")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern nint SdeInitialize(
            string path
            );
        
        /// <summary>
        ///   Free SDE.dll handle.
        /// </summary>
        /// <param name="hSDE">
        ///   (API8+) handle returned by ttkSDO_Initialize
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sdeFinalize")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SdeFinalize(
            nint hSDE
            );
        
        /// <summary>
        ///   Return last error message.
        /// </summary>
        /// <param name="hSDE">
        ///   (API8+) handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="msg">
        ///   (API8+) message
        /// </param>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sdeGetLastErrorMsg")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern void SdeGetLastErrorMsg(
            nint hSDE,
            ref string msg
            );
        
        /// <summary>
        ///   Read packed integer value.
        /// </summary>
        /// <param name="hSDE">
        ///   (API8+) handle returned by ttkSDO_Initialize
        /// </param>
        /// <param name="buffer">
        ///   (API8+) value buffer
        /// </param>
        /// <param name="buffer_size">
        ///   (API8+) value buffer size in bytes
        /// </param>
        /// <param name="readed">
        ///   (API8+) readed bytes
        /// </param>
        /// <returns>
        ///   (API8+) result
        /// </returns>
        [DllImport("ttkSDO.dll", CallingConvention = CallingConvention.Cdecl, EntryPoint = "_sdeReadPackedDword")]
        [SuppressUnmanagedCodeSecurity]
        internal static extern long SdeReadPackedDword(
            nint hSDE,
            ref nint buffer,
            uint buffer_size,
            ref uint readed
            );
        
        /// <summary>
        /// Runs once per AppDomain, before the first access to any static member. The first call to
        /// an extern method counts as such an access, so InitializeSde always runs before any
        /// native work. It does not load ttkSDO.dll: the library loads at the first extern call,
        /// and a missing library raises DllNotFoundException there. If this throws, every later use
        /// of the type throws TypeInitializationException.
        /// </summary>
        static GisLayerSqlSde()
        {
            GisLayerSqlSde.InitializeSde();
        }
        
        /// <summary>
        /// Being public, this can be called directly. A first direct call runs the body twice, once
        /// through the static constructor and once as the call, so anything added here must
        /// tolerate repeats.
        /// </summary>
        public static void InitializeSde(
            )
        {
        }
    }
}
