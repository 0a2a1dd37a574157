/*
 * Forces the static initializers of the types the ADO-backed Pgdb layer relies on to run in listed
 * order on first use. These include the ADODB, GisDbADO and GisRegistredLayers types. The static
 * constructor then calls the hook. The nested holder declares a private slot typed
 * TGIS_LayerSqlPgdbAdo.
 */
using GdiInterop;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;
using LorlaRel.NDK;
namespace LorlaRel.NDK.Units
{
    public sealed class GisLayerSqlPgdbAdo
    {
        /// <summary>
        /// Runs at most once. A throw from any listed initializer surfaces as a
        /// TypeInitializationException here and again on every later use of this class.
        /// </summary>
        static GisLayerSqlPgdbAdo()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerSqlPgdbAdo ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Delphi.Units.System ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Classes ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.SysUtils ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GdiInterop.GdiNative ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Variants ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.ADODB ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisDefs ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerVector ).TypeHandle);
            // GisLayerSqlPgdb runs its own list first, and that list already includes GisDb,
            // GisViewer, GisResource and GisBaseObject. Their later entries here therefore return
            // without work.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerSqlPgdb ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisDbADO ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisResource ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisRegistredLayers ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisBaseObject ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisDb ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisViewer ).TypeHandle);
                InitializeSqlPgdbAdoLayer(); 
        }
    	
    	
    	/// <summary>
    	/// The first call from outside triggers the static constructor, which calls this hook, and
    	/// then runs the hook body again.
    	/// </summary>
    	public static void InitializeSqlPgdbAdoLayer() {}
    	
    	
    	private static class SqlPgdbAdoLayerHolder
        {
            private static TGIS_LayerSqlPgdbAdo layer ;
            static SqlPgdbAdoLayerHolder() {}
        }
    }
}
