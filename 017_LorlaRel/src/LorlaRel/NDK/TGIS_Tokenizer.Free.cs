/*
 * Adds a Free method to TGIS_Tokenizer that passes the instance to TObjectHelper.Free.
 */
namespace LorlaRel.NDK
{
    public partial class TGIS_Tokenizer
    {
        /// <summary>Free the instance.</summary>
        public void Free()
        {
            Elrevia.Delphi.TObjectHelper.Free(this);
        }
    }
}
