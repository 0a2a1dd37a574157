using System ;
using System.ComponentModel ;

namespace LorlaRel.NDK
{

    /// <summary>
    ///   Event arguments of the event OnTemplateProduce.
    /// </summary>
    public class TGIS_TemplateProducerEventArgs : EventArgs
    {
        /// <summary>
        /// Assigned only by the constructor and exposed read-only through Token; a null token is
        /// stored and returned unchanged.
        /// </summary>
        internal String tokenValue ;

        /// <summary>
        ///   Initialize event arguments;
        /// </summary>
        /// <param name="_token">
        ///    token value
        /// </param>
        public TGIS_TemplateProducerEventArgs(
            String _token
        ) : base()
        {

            tokenValue = _token             ;
        }

    #region Properties

        /// <summary>
        ///   Token itself.
        /// </summary>
        [ Browsable(false) ]
        public String Token
        {
            get { return tokenValue ; }

        }
    #endregion // Properties

    }
}
