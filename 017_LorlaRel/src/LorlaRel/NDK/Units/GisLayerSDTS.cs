/*
 * Forces the static initializers of the types the SDTS layers rely on to run in a set order when
 * this class is first used. These include the runtime, graphics, variant, viewer, pixel and vector
 * layer, SDTS file and parameter types. The static constructor then calls the SDTS hook. The
 * nested holder declares private slots for two layer kinds, TGIS_LayerSDTS_RPE and
 * TGIS_LayerSDTS_TVP.
 */
using System.Drawing;
using GdiInterop;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;
using LorlaRel.NDK;
namespace LorlaRel.NDK.Units
{
    public sealed class GisLayerSDTS
    {
        static GisLayerSDTS()
        {
            // This class's own initializer is already in progress on the current thread, so the
            // runtime returns from this call without running it again.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerSDTS ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Delphi.Units.System ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GdiInterop.GdiNative ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Graphics ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.SysUtils ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Variants ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisDefs ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisResource ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisViewer ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerPixel ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerVector ).TypeHandle);
            // GisFileSDTS is initialized after both layer base types above, so its initializer can
            // already use them.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisFileSDTS ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisBaseObject ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisParams ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Types ).TypeHandle);
                InitializeSdtsLayer(); 
        }
    	
    	
    	/// <summary>
    	/// The first call from outside triggers the static constructor, which calls this hook, and
    	/// then runs the hook body again. Anything placed here must therefore tolerate two runs.
    	/// </summary>
    	public static void InitializeSdtsLayer() {}
    	
    	
    	private static class SdtsLayerHolder
        {
            private static TGIS_LayerSDTS_RPE rpe ;
            private static TGIS_LayerSDTS_TVP tvp ;
            static SdtsLayerHolder() {}
        }
    }
}
