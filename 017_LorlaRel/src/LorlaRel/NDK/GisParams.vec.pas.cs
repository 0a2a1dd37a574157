/*
 * Abstract base for the vector parameter groups held by a TGIS_ParamsSectionVector. Its metadata
 * returns null from CreateInstance because the type is abstract. Subclasses supply prepareParams,
 * and assignInternal copies through the inherited Assign. GetSharedParams picks the vector section
 * an assignment should target when the parent section belongs to a TGIS_Shape.
 */
namespace LorlaRel.NDK
{
    #region Import

    using System ;
    #endregion
    /// <summary>Representation of Vector Specific Section</summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisParams")]
    public abstract class TGIS_ParamsVector : TGIS_ParamsSpecific
    {
        #region Nested types

        /// <summary>Class TGIS_ParamsVector metadata.</summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [CLSCompliant(false)]
        public class VectorClassInfo
        : TGIS_ParamsSpecific.SpecificClassInfo
        {
            /// <summary>Self instance.</summary>
            public static TGIS_ParamsVector.VectorClassInfo VectorInstance ;

            #region VectorClassInfo Constructor

            /// <summary>
            /// Class construtor TGIS_ParamsVector metadata.
            /// </summary>
            public VectorClassInfo(
            )
            {
                // Records the described type and links to the specific-params metadata singleton
                // as its parent.
                FInstanceTypeHandle = typeof( TGIS_ParamsVector ).TypeHandle ;
                FClassParent = TGIS_ParamsSpecific.SpecificClassInfo.SpecificInstance ;
            }
            #endregion

            #region Constructor

            /// <summary>
            /// Class construtor metadata instance.
            /// </summary>
            static VectorClassInfo(
            )
            {
                VectorInstance = new TGIS_ParamsVector.VectorClassInfo() ;
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TGIS_ParamsVector ).TypeHandle ) ;
            }
            #endregion

            #region Methods

            /// <summary>
            /// Create a new instance object.
            /// </summary>
            /// <returns>
            /// Always null; the class is abstract.
            /// </returns>
            public override object CreateInstance(
            )
            {
                // Abstract type: callers must handle a null result.
                object result = null ;
                return result ;
            }
            #endregion
        }
        #endregion

        #region .ctor
        static TGIS_ParamsVector(
        )
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisParams ).TypeHandle ) ;
        }
        #endregion

        #region  Methods

            internal   abstract
                       TGIS_ParamsVector prepareParams(
                       ) ;
            /// <inheritdoc/>
            internal virtual void assignInternal(
                MarshalByRefObject _source
            )
            {
                // Plain inherited Assign. TGIS_ParamsSectionVector.CopyFrom calls this on each
                // group, which keeps it separate from the section-level Assign that redirects
                // through GetSharedParams.
                base.Assign( _source ) ;
            }
            internal   TGIS_ParamsSectionVector GetSharedParams(
            )
            {
                TGIS_ParamsSectionVector result ;

                // Parent is a section whose shape is not a TGIS_Shape, which includes having no
                // shape. Null tells the section's Assign to copy into itself.
                if ( ( Parent != null ) && !( ( Parent as TGIS_ParamsSectionVector ).shape is TGIS_Shape ) ) {
                    result = null ;
                    return result ;
                }

                // The shape already has local params, so those are returned and the caller copies
                // into them.
                if ( ( Parent != null ) && ( ( Parent as TGIS_ParamsSectionVector ).shape as TGIS_Shape ).LocalParams ) {
                    result = ( ( Parent as TGIS_ParamsSectionVector ).shape as TGIS_Shape ).Params ;
                    return result ;
                }

                // Otherwise a new section is built for the shape and seeded with the parent
                // section's current values. It is installed on the shape through SetParamsInternal
                // and returned, so the caller's copy lands in it.
                result = new TGIS_ParamsSectionVector() ;
                ( result as TGIS_ParamsSection ).shape = ( Parent as TGIS_ParamsSectionVector ).shape as TGIS_Shape ;
                result.CopyFrom( Parent ) ;
                ( ( Parent as TGIS_ParamsSectionVector ).shape as TGIS_Shape ).SetParamsInternal( result ) ;

                return result ;
            }
        #endregion
    }
}
