/*
 * Sealed class with no code beyond a static constructor that forwards to InitializeTab, whose body
 * is empty.
 */
namespace LorlaRel.NDK.Units
{
    using Elrevia.Delphi ;
    using Elrevia.Delphi.Units ;
    using Elrevia.Vcl ;
    using Elrevia.Vcl.Units ;
    
    /// <summary>
    ///   TAB/MIF Format file management routines.
    /// </summary>
    public sealed class GisLayerTAB
    {
        static GisLayerTAB()
        {
            GisLayerTAB.InitializeTab();
        }
        
        /// <summary>
        /// This method is public, so callers can also run it directly, apart from the static
        /// constructor.
        /// </summary>
        public static void InitializeTab(
            )
        {
        }
    }
}
