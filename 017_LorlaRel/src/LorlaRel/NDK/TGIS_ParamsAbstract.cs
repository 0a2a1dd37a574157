namespace LorlaRel.NDK
{
    #region Import

    using System ;
    using System.ComponentModel ;
    using System.Runtime.InteropServices ;
    using LorlaRel.NDK.Units ;
    #endregion
    /// <summary>
    ///   Base of all parameter classes: keeps the owner (the parameters list, or the section
    ///   holding a specific group) and a serial number that changes on every modification.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisParams")]
    public abstract class TGIS_ParamsAbstract : MarshalByRefObject
    {
        #region Nested types

        /// <summary>Class TGIS_ParamsAbstract metadata.</summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [CLSCompliant(false)]
        public class ParamsAbstractClassInfo
        : Elrevia.Delphi.ClassRef
        {
            /// <summary>Self instance.</summary>
            public static TGIS_ParamsAbstract.ParamsAbstractClassInfo ParamsAbstractInstance ;

            /// <summary>
            /// Class construtor TGIS_ParamsAbstract metadata.
            /// </summary>
            public ParamsAbstractClassInfo(
            )
            {
                FInstanceTypeHandle = typeof( TGIS_ParamsAbstract ).TypeHandle ;
            }

            static ParamsAbstractClassInfo(
            )
            {
                ParamsAbstractInstance = new TGIS_ParamsAbstract.ParamsAbstractClassInfo() ;
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TGIS_ParamsAbstract ).TypeHandle ) ;
            }

            /// <summary>
            /// Always null; the class is abstract.
            /// </summary>
            public override object CreateInstance(
            )
            {
                return null ;
            }
        }
        #endregion

        #region .ctor
        static TGIS_ParamsAbstract(
        )
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisParams ).TypeHandle ) ;
        }
        #endregion

        #region  Private Fields
            internal   object  parent ; // owner list or section
            internal   int     serial ; // Serial
        #endregion

        #region  Private Methods

        /// <summary>
        ///   Parameters list that holds this object, or null.
        /// </summary>
        internal   TGIS_ParamsList  owner
        {
            get {
                return parent as TGIS_ParamsList ;
            }
        }
        #endregion

        #region Methods
            /// <summary>
            ///   Mark the parameters as modified.
            /// </summary>
            public   void  Touch()
            {
                unchecked { serial++ ; }
            }

            /// <summary>
            ///   Copy the parameters from the source object.
            /// </summary>
            /// <param name="_source">
            ///   source object
            /// </param>
            public   virtual void  Assign(
                MarshalByRefObject _source
            )
            {
                if ( _source is TGIS_ParamsAbstract ) {
                    Touch() ;
                }
            }

            /// <summary>
            ///   Create a new object of the same class holding the same values.
            /// </summary>
            /// <returns>
            ///   New object.
            /// </returns>
            public   TGIS_ParamsAbstract  CreateCopy()
            {
                TGIS_ParamsAbstract result =
                    ( TGIS_ParamsAbstract )Activator.CreateInstance( GetType(), true ) ;
                result.Assign( this ) ;
                return result ;
            }

            /// <summary>
            ///   Load the parameters from an ini object.
            /// </summary>
            /// <param name="_ini">
            ///   ini object
            /// </param>
            public   virtual void  LoadFromIni(
                TGIS_Ini _ini
            )
            {
            }

            /// <summary>
            ///   Save the parameters to an ini object.
            /// </summary>
            /// <param name="_ini">
            ///   ini object
            /// </param>
            public   virtual void  SaveToIni(
                TGIS_Ini _ini
            )
            {
            }

            /// <summary>
            ///   Free the instance.
            /// </summary>
            public   void  Free()
            {
                Elrevia.Delphi.TObjectHelper.Free( this ) ;
            }
        #endregion

        #region Properties
            /// <summary>
            ///   Serial value; changes on every modification.
            /// </summary>
            [Browsable(false)]
            public   int  Serial
            {
                get {
                    return serial ;
                }
            }
        #endregion
    }
}
