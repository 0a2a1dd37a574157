/*
 * Maps a layer path to a short text form. Server paths are rebuilt from parameters read out of the
 * path, and every other path passes through unchanged. The static constructor first forces the
 * initializers of the runtime, math, variant, ADO interface and GIS types in listed order, then
 * calls the SQL hook. The nested holder declares a private slot typed as the abstract SQL layer.
 */
using System;
using System.Runtime.InteropServices;
using GdiInterop;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;
using LorlaRel.NDK;
namespace LorlaRel.NDK.Units
{
    public sealed class GisLayerSql
    {
        static GisLayerSql()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerSql ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Delphi.Units.System ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Classes ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.SysUtils ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Math ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GdiInterop.GdiNative ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Variants ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.ADOInt ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisDefs ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisViewer ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisLayerVector ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisResource ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisParams ).TypeHandle);
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof( GisBaseObject ).TypeHandle);
                InitializeSqlLayer(); 
        }
    	
        /// <summary>
        /// Only GisDefs.IsServerPath decides the branch. For a server path, the result is built
        /// from up to three parameters fetched with GisDefs.GetSQLParamFromPath, each non-empty one
        /// appended after the same separator. For example, values a and c with b empty give
        /// separator + a + separator + c.
        /// </summary>
        internal static string ResolveSqlPath( [In] string path )
        {
            // value is shared by reference across all three lookups, so each test sees whatever
            // the preceding GetSQLParamFromPath call left in it.
            string Result, value = null ;
            if ( GisDefs.IsServerPath( path ) )
            {
               // Starting empty means the separator precedes every appended value, including the
               // first.
               Result = "" ;
               GisDefs.GetSQLParamFromPath( path, TextHelpers.DecodeBase64Unicode( "" ), ref value ) ;
               if ( Elrevia.Delphi.Units.System.bdb( value, "" ) != 0 )
               {
                  Result = Result + TextHelpers.DecodeBase64Unicode( "OgA=" ) + value ;
               }
    
               GisDefs.GetSQLParamFromPath( path, TextHelpers.DecodeBase64Unicode( "RABpAGEAbABlAGMAdAA=" ), ref value ) ;
               if ( Elrevia.Delphi.Units.System.bdb( value, "" ) != 0 )
               {
                  Result = Result + TextHelpers.DecodeBase64Unicode( "OgA=" ) + value ;
               }
    
               GisDefs.GetSQLParamFromPath( path, TextHelpers.DecodeBase64Unicode( "" ), ref value ) ;
               if ( Elrevia.Delphi.Units.System.bdb( value, "" ) != 0 )
               {
                  Result = Result + TextHelpers.DecodeBase64Unicode( "OgA=" ) + value ;
               }
    
               // This test on the built text decides whether the fixed fallback below replaces it.
               // When none of the three tests appended anything, Result is still the empty
               // starting value.
               if ( Elrevia.Delphi.Units.System.bdb( Result, "" ) == 0 )
               {
                  Result = TextHelpers.DecodeBase64Unicode( "UwBFAFIAVgBFAFIA" ) ;
               }
    
            }
            else
            {
               // Non-server paths are returned exactly as given, with no parsing.
               Result = path ;
            }
    
            return Result ;
        }
    	
    	
    	
    	public static void InitializeSqlLayer() {}
    	
    	private static class SqlLayerHolder
        {
            private static TGIS_LayerSqlAbstract layer ;
            static SqlLayerHolder() {}
        }
    }
}
