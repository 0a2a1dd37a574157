/*
 * Makes sure the runtime-support, GDI, graphics and GIS base types used by the PNG layer are
 * initialized before this class is used. Its static constructor forces each listed type's static
 * initializer to run, in the order written, and then calls the initialization hook. The nested
 * holder declares a private static slot typed as the PNG layer.
 */
using System.Drawing;
using GdiInterop;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;
using LorlaRel.NDK;
namespace LorlaRel.NDK.Units
{
    public sealed class GisLayerPNG
    {
        /// <summary>
        /// Runs at most once, on first use of a static member. A throw from any listed initializer
        /// surfaces as a TypeInitializationException and leaves this class unusable.
        /// </summary>
        static GisLayerPNG()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerPNG ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Delphi.Units.System ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GdiInterop.GdiNative ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Graphics ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.SysUtils ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Classes ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisDefs ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisResource ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisMappedFiles ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisViewer ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerPixel ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisBaseObject ).TypeHandle);
                // Called last, so code added to the hook may rely on every type initialized above.
                InitializePngLayer(); 
        }
    	
    	
    	public static void InitializePngLayer() {}
    	
    	
    	private static class PngLayerHolder
        {
            private static TGIS_LayerPNG layer ;
            static PngLayerHolder() {}
        }
    }
}
