/*
 * Forces the static initializers of the ADO-based SQL layer's dependencies to run in listed order
 * when this class is first used. These include the COM, ADO interface, shared-connection and ADO
 * connection binding types. The static constructor then calls the ADO hook. The nested holder
 * declares a private slot typed TGIS_LayerSqlAdo.
 */
using GdiInterop;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;
using LorlaRel.NDK;
namespace LorlaRel.NDK.Units
{
    public sealed class GisLayerSqlAdo
    {
        /// <summary>
        /// Runs at most once. A throw from any listed initializer surfaces as a
        /// TypeInitializationException here and again on every later use of this class.
        /// </summary>
        static GisLayerSqlAdo()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerSqlAdo ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Delphi.Units.System ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Classes ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.SysUtils ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GdiInterop.GdiNative ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.ComObj ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Variants ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.ADOInt ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisUtils ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisDefs ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisViewer ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerVector ).TypeHandle);
            // Initializing GisLayerSql also runs its own list and hook. That list already covers
            // GisResource and GisBaseObject, so their entries below return without work.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerSql ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisResource ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisIni ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisSharedConnections ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisBaseObject ).TypeHandle);
            // This type is fully qualified because AdoBindings is not among the imported
            // namespaces. It is the last type initialized before the hook.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( AdoBindings.AdoConnection ).TypeHandle);
                InitializeSqlAdoLayer(); 
        }
    	
    	
    	/// <summary>
    	/// The first call from outside runs the static constructor, which calls this hook, and then
    	/// runs the hook body again.
    	/// </summary>
    	public static void InitializeSqlAdoLayer() {}
    	
    	
    	private static class SqlAdoLayerHolder
        {
            private static TGIS_LayerSqlAdo layer ;
            static SqlAdoLayerHolder() {}
        }
    }
}
