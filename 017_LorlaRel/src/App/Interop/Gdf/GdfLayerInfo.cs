/*
 * Carries a file path, version number and layer name for one GDF layer. Its static constructor
 * runs the GisLayerGDF unit's type initializer first.
 */
namespace App.Interop.Gdf
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Auto)]
    internal struct GdfLayerInfo
    {
        public string FilePath;
        public int Version;
        public string LayerName;

        /// <summary>
        /// The GisLayerGDF unit's static state is set up before any static member of this struct is
        /// used.
        /// </summary>
        static GdfLayerInfo()
        {
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerGDF).TypeHandle);
        }
    }
}
