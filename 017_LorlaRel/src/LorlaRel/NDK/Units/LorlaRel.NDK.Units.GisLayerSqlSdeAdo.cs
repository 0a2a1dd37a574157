/*
 * Sealed class with no code beyond a static constructor that forwards to InitializeAdo, whose body
 * is empty.
 */
namespace LorlaRel.NDK.Units
{
    using Elrevia.Delphi ;
    using Elrevia.Delphi.Units ;
    using Elrevia.Vcl ;
    using Elrevia.Vcl.Units ;
    
    /// <summary>
    ///   Class for accessing SDE Layers.
    /// </summary>
    public sealed class GisLayerSqlSdeAdo
    {
        /// <summary>
        /// The runtime runs this once, before the class is first used.
        /// </summary>
        static GisLayerSqlSdeAdo()
        {
            GisLayerSqlSdeAdo.InitializeAdo();
        }
        
        public static void InitializeAdo(
            )
        {
        }
    }
}
