namespace LorlaRel.NDK.Units
{
    using Elrevia.Delphi ;
    using Elrevia.Delphi.Units ;
    using Elrevia.Vcl ;
    using Elrevia.Vcl.Units ;
    
    /// <summary>
    ///   Class for accessing SDO Layers.
    /// </summary>
    public sealed class GisLayerSqlSdo
    {
        /// <summary>
        ///   Oracle pseudocolumn for Rownum.
        /// </summary>
        public const string SDO_SQL_ROWNUM = "RN$";
        
        /// <summary>
        ///   DLL file name..
        /// </summary>
        public const string SDO_DLL_NAME = "ttkSDO.dll";
        
        /// <summary>
        /// Constants are inlined into their callers, so reading SDO_DLL_NAME or SDO_SQL_ROWNUM
        /// never runs this constructor. The imports spell the library name out rather than using
        /// SDO_DLL_NAME.
        /// </summary>
        static GisLayerSqlSdo()
        {
            GisLayerSqlSdo.InitializeSdo();
        }
        
        public static void InitializeSdo(
            )
        {
        }
    }
}
