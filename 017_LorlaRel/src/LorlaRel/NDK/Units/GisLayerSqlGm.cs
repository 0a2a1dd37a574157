/*
 * Forces static initializers to run in listed order on first use of this partial class. The types
 * covered are the runtime, math, variant, ADO interface, DAO constant, registry, viewer, vector
 * layer and parameter types. The static constructor then calls the initialization hook. The nested
 * holder declares a private slot typed TGIS_LayerSqlGmAbstract.
 */
using System;
using GdiInterop;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;
using LorlaRel.NDK;
namespace LorlaRel.NDK.Units
{
    public sealed partial class GisLayerSqlGm
    {
        /// <summary>
        /// Because an explicit static constructor is declared, the runtime runs it once, just
        /// before the first static member access, rather than at an earlier point of its choosing.
        /// </summary>
        static GisLayerSqlGm()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerSqlGm ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Delphi.Units.System ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Classes ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.SysUtils ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Math ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Variants ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.ADOInt ).TypeHandle);
            // This type is fully qualified because its namespace is not imported above.
            // DaoConstants is initialized before the GIS types that follow it.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( LorlaRel.Sys.Dao.Units.DaoConstants ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisDefs ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisViewer ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerVector ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GdiInterop.GdiNative ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Registry ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisResource ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisParams ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisBaseObject ).TypeHandle);
                InitializeSqlGmLayer(); 
        }
    	
    	
    	/// <summary>
    	/// The first call from outside runs the static constructor, which calls this hook, and then
    	/// runs the hook body again.
    	/// </summary>
    	public static void InitializeSqlGmLayer() {}
    	
    	
    	private static class SqlGmLayerHolder
        {
            private static TGIS_LayerSqlGmAbstract layer ;
            static SqlGmLayerHolder() {}
        }
    }
}
