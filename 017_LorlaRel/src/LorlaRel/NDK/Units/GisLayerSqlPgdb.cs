/*
 * Forces the static initializers of the runtime, math, variant, vector layer, database, parameter
 * and viewer types to run in listed order on first use of this partial class. The static
 * constructor then calls the initialization hook. The nested holder declares a private slot typed
 * TGIS_LayerSqlPgdbAbstract.
 */
using System;
using GdiInterop;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;
using LorlaRel.NDK;
namespace LorlaRel.NDK.Units
{
    public sealed partial class GisLayerSqlPgdb
    {
        /// <summary>
        /// Runs at most once, just before the first static member access. A throw from any listed
        /// initializer surfaces as a TypeInitializationException and leaves the class unusable.
        /// </summary>
        static GisLayerSqlPgdb()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerSqlPgdb ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Delphi.Units.System ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Classes ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.SysUtils ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Math ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GdiInterop.GdiNative ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Variants ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisDefs ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerVector ).TypeHandle);
            // GisDb is readied after the vector layer type, so its initializer can already use
            // that type.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisDb ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisResource ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisParams ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisBaseObject ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisViewer ).TypeHandle);
                InitializeSqlPgdbLayer(); 
        }
    	
    	
    	/// <summary>
    	/// The first call from outside triggers the static constructor, which calls this hook, and
    	/// then runs the hook body again.
    	/// </summary>
    	public static void InitializeSqlPgdbLayer() {}
    	
    	
    	private static class SqlPgdbLayerHolder
        {
            private static TGIS_LayerSqlPgdbAbstract layer ;
            static SqlPgdbLayerHolder() {}
        }
    }
}
